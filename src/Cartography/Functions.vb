Option Strict On
Option Explicit On

Imports System.IO
Imports System.Text
Imports Coordinates

Namespace Cartography

Public Module Functions

    ''' <summary>
    ''' inverse of Sine, check range
    ''' </summary>
    ''' <param name="Radiant">value to Asin</param>
    ''' <returns>Asin fnc result</returns>
    ''' <remarks></remarks>
    Public Function Asinz(ByVal Radiant As Double) As Double

        ' Rounding can push a sine slightly past ±1, where Math.Asin returns NaN. Clamping keeps
        ' the result at ±π/2. NaN input passes through unchanged.
        If Math.Abs(Radiant) > 1 Then _
           Radiant = CDbl(IIf(Radiant > 1, 1.0, -1.0))

        Return Math.Asin(Radiant)

    End Function

    ''' <summary>
    ''' Calculates polygon area
    ''' </summary>
    ''' <param name="cartMeters">polygon vertices coordinates array. The last is also the first</param>
    ''' <returns>area in polygon coordinates square meters</returns>
    ''' <remarks></remarks>
    Public Function PolygonArea(ByVal cartMeters() As CartMeters) As Double

        Dim i As Integer
        Dim area As Double

        area = 0
        ' Shoelace sum. The last vertex must repeat the first, because the loop never pairs the
        ' last with the first. Unit square closed at (0,0): sum 2, area 1. Fewer than two vertices
        ' give 0. Abs makes orientation irrelevant.
        For i = 0 To cartMeters.Length - 2
            area = area + (cartMeters(i).X * cartMeters(i + 1).Y - cartMeters(i + 1).X * cartMeters(i).Y)
        Next

        ' polygon area
        Return Math.Abs(area / 2)

    End Function

    ''' <summary>
    ''' Rotate point arount center
    ''' </summary>
    ''' <param name="lPoint">original point</param>
    ''' <param name="lCenter">rotation center</param>
    ''' <param name="lAngleRadiant">rotation angle in radiant, clockwise</param>
    ''' <returns>rotated point</returns>
    ''' <remarks></remarks>
    Public Function RotatePoint(ByVal lPoint As PointF, ByVal lCenter As PointF, ByVal lAngleRadiant As Double) As PointF

        Dim lXV As Double, lYV As Double
        Dim lXR As Double, lYR As Double

        lXV = lPoint.X - lCenter.X
        lYV = lPoint.Y - lCenter.Y
        ' Standard rotation of the offset from the center. With Y growing downward, as in pixels,
        ' a positive angle turns the point clockwise on screen.
        lXR = lXV * Math.Cos(lAngleRadiant) - lYV * Math.Sin(lAngleRadiant)
        lYR = lXV * Math.Sin(lAngleRadiant) + lYV * Math.Cos(lAngleRadiant)

        ' lPoint.X − lXV is lCenter.X, so this adds the rotated offset back to the center.
        Dim x As Double = lPoint.X - lXV + lXR
        Dim y As Double = lPoint.Y - lYV + lYR

        ' Result is narrowed to Single, as PointF requires.
        Return New PointF(CSng(x), CSng(y))

    End Function

    ''' <summary>
    ''' Rotate point around center
    ''' </summary>
    ''' <param name="lPoints">original point</param>
    ''' <param name="lCenter">rotation center</param>
    ''' <param name="lAngleRadiant">rotation angle in radiant, clockwise</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function RotatePointMeters( _
        ByVal lPoints As CartMeters, _
        ByVal lCenter As CartMeters, _
        ByVal lAngleRadiant As Double) As CartMeters

        Dim lXV As Double, lYV As Double
        Dim lXR As Double, lYR As Double

        lXV = lPoints.X - lCenter.X
        lYV = lPoints.Y - lCenter.Y
        ' A positive angle turns from +X toward +Y.
        lXR = lXV * Math.Cos(lAngleRadiant) - lYV * Math.Sin(lAngleRadiant)
        lYR = lXV * Math.Sin(lAngleRadiant) + lYV * Math.Cos(lAngleRadiant)

        Dim x As Double = lPoints.X - lXV + lXR
        Dim y As Double = lPoints.Y - lYV + lYR

        ' Z is always 0. Any input Z is dropped.
        Return New CartMeters(x, y, 0)

    End Function

    ''' <summary>
    ''' Rotate coordinate around center
    ''' </summary>
    ''' <param name="coordinate">original coordinate</param>
    ''' <param name="rotationCoordinate">rotation center coordinate</param>
    ''' <param name="rotationAngle">rotation angle in radiant, anti-clockwise</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function RotateCoordinateUtm( _
        ByVal coordinate As GeoCoordUTM, _
        ByVal rotationCoordinate As GeoCoordUTM, _
        ByVal rotationAngle As Double) As GeoCoordUTM
        ' Zero angle returns the input as it is.
        If rotationAngle = 0 Then
            Return coordinate
        Else
            ' A positive angle turns from +Y toward +X: the offset (0,1) at 90° becomes (1,0).
            ' Zone and hemisphere are copied from the input, not recomputed for the new position.
            Return New GeoCoordUTM( _
                coordinate.Zone, _
                coordinate.ZoneNS, _
                (coordinate.X - rotationCoordinate.X) * Math.Cos(rotationAngle) + (coordinate.Y - rotationCoordinate.Y) * Math.Sin(rotationAngle) + rotationCoordinate.X, _
                (rotationCoordinate.X - coordinate.X) * Math.Sin(rotationAngle) + (coordinate.Y - rotationCoordinate.Y) * Math.Cos(rotationAngle) + rotationCoordinate.Y, _
                0)
        End If
    End Function


    ''' <summary>
    ''' Truncate value
    ''' </summary>
    ''' <param name="Number">value to truncate</param>
    ''' <returns>truncated value</returns>
    ''' <remarks></remarks>
    Public Function Truncate(ByVal Number As Double) As Double

        Dim lAppo As Double

        ' Math.Round rounds half to even. The result is then stepped back toward zero, so 2.7
        ' gives 2 and −2.7 gives −2.
        lAppo = Math.Round(Number, 0)

        Return CDbl(IIf(Number >= 0, _
                        IIf(lAppo > Number, lAppo - 1, lAppo), _
                        IIf(lAppo < Number, lAppo + 1, lAppo)))

    End Function

    ''' <summary>
    ''' Truncate value
    ''' </summary>
    ''' <param name="Number">value to truncate</param>
    ''' <returns>truncated value</returns>
    ''' <remarks></remarks>
    Public Function Truncate(ByVal Number As Single) As Single

        Dim lAppo As Double

        lAppo = Math.Round(CDbl(Number), 0)

        Return CSng(IIf(Number >= 0, _
                        IIf(lAppo > Number, lAppo - 1, lAppo), _
                        IIf(lAppo < Number, lAppo + 1, lAppo)))

    End Function

    ''' <summary>
    ''' Calculate determinant of a NxN matrix
    ''' </summary>
    ''' <param name="Matrix">coefficient NxN matrix, from 0 to N-1</param>
    ''' <returns>determinant</returns>
    Public Function Determinant(ByVal Matrix(,) As Double) As Double

        Dim lDeterminant As Double

        Dim i As Integer, j As Integer
        Dim k As Integer, lN As Integer
        Dim lTemp As Double
        Dim lOk As Boolean
        Dim lNewMat(,) As Double

        Dim lRowMax As Integer
        Dim lColMax As Integer

        lRowMax = UBound(Matrix, 1)
        lColMax = UBound(Matrix, 2)

        ' check row and col count
        If lRowMax <> lColMax Then Throw New Exception(My.Resources.Messages.MatrixMustBeNxN)

        ' Works on a copy, so the caller's matrix is left unchanged. Array.Copy walks both 2-D
        ' arrays in the same row-major order.
        ReDim lNewMat(lRowMax, lColMax)
        Array.Copy(Matrix, lNewMat, (lRowMax + 1) * (lColMax + 1))

        lDeterminant = 1
        For i = 0 To lRowMax
            ' A zero pivot is replaced by swapping in a later column with a non-zero entry in row
            ' i. Each swap flips the sign of the determinant.
            If lNewMat(i, i) = 0 Then
                j = i
                Do
                    lOk = True
                    If lNewMat(i, j) = 0 Then
                        ' Row i is zero from column i onward, so the matrix is singular and the
                        ' determinant is 0.
                        If j = lRowMax Then Return 0
                        lOk = False
                        j = j + 1
                    End If
                    If lNewMat(i, j) <> 0 Then
                        ' Only rows i..N are swapped. Rows above i are already consumed and never
                        ' read again.
                        For k = i To lRowMax
                            lTemp = lNewMat(k, j)
                            lNewMat(k, j) = lNewMat(k, i)
                            lNewMat(k, i) = lTemp
                        Next
                        ' Example: {{0,1},{1,0}} swaps columns 0 and 1, giving the identity with
                        ' sign −1, so the result is −1.
                        lDeterminant = -lDeterminant
                        lOk = True
                    End If
                Loop Until lOk
            End If
            lDeterminant = lDeterminant * lNewMat(i, i)
            If i - lRowMax < 0 Then
                lN = i + 1
                ' Eliminates below and right of the pivot. Column i under the pivot is not zeroed
                ' because later passes start at i+1 and never read it.
                For j = lN To lRowMax
                    For k = lN To lRowMax
                        lNewMat(j, k) = lNewMat(j, k) - lNewMat(j, i) * lNewMat(i, k) / lNewMat(i, i)
                    Next
                Next
            End If
        Next

        Return lDeterminant

    End Function

    ''' <summary>
    ''' Calculate linear equation system
    ''' </summary>
    ''' <param name="Matrix">coefficient matrix</param>
    ''' <param name="KnowValues">KnowValues array (not matrix)</param>
    ''' <returns>result array</returns>
    ''' <remarks></remarks>
    Public Function LinearEqSystem( _
                ByVal Matrix(,) As Double, _
                ByVal KnowValues() As Double) As Double()

        Dim lResult() As Double
        Dim lDet As Double

        Dim i As Integer, j As Integer
        Dim lMatrix(,) As Double

        Dim lRowMax As Integer
        Dim lColMax As Integer
        Dim lKnowRowMax As Integer

        lRowMax = UBound(Matrix, 1)
        lColMax = UBound(Matrix, 2)
        lKnowRowMax = UBound(KnowValues, 1)

        ' check row and col count
        If lRowMax <> lColMax Then Throw New Exception(My.Resources.Messages.MatrixMustBeNxN)

        ' check row count equality
        If lColMax <> lKnowRowMax Then Throw New Exception(My.Resources.Messages.KValSameRank)

        ' det != 0
        lDet = Determinant(Matrix)
        ' Cramer's rule needs a non-zero determinant. Only an exact 0 is rejected, so nearly
        ' singular systems still pass.
        If lDet = 0 Then Throw New Exception(My.Resources.Messages.MatrixDet0)

        ReDim lResult(lRowMax)

        ' Cramer's rule: unknown i = det(matrix with column i replaced by KnowValues) / det.
        For i = 0 To lRowMax
            ' A fresh copy for each unknown, because the previous pass overwrote a column.
            ReDim lMatrix(lRowMax, lRowMax)
            Array.Copy(Matrix, lMatrix, CInt(Math.Pow(lRowMax + 1, 2)))
            For j = 0 To lRowMax
                ' Example: 2x+y=5, x+3y=10. det = 5, x = 5/5 = 1, y = 15/5 = 3.
                lMatrix(j, i) = KnowValues(j)
            Next
            lResult(i) = Determinant(lMatrix) / lDet
        Next

        Return lResult

    End Function

    ''' <summary>
    ''' Adjust radiant above ±MaxRadiant to fall under ±MaxRadiant
    ''' </summary>
    ''' <param name="Radiant">radiant (angle) to adjust</param>
    ''' <param name="MaxRadiant">max radiant</param>
    ''' <returns>adjusted angle</returns>
    ''' <remarks></remarks>
    Public Function AdjustRad(ByVal Radiant As Double, ByVal MaxRadiant As Double) As Double

        Dim lCount As Long

        ' Lat: ±π/2; Lon: ±π

        For lCount = 0 To 4

            ' Values exactly at ±MaxRadiant are returned as they are.
            If Math.Abs(Radiant) <= MaxRadiant Then Return Radiant

            ' Just outside the range: subtract one full turn toward zero. With MaxRadiant = π, 4
            ' becomes 4 − 2π ≈ −2.28.
            If Math.Abs(Truncate(Radiant / MaxRadiant)) < 2 Then
                Radiant = Radiant - Math.Sign(Radiant) * (MaxRadiant * 2)

            ElseIf Math.Abs(Truncate(Radiant / (MaxRadiant * 2))) < Integer.MaxValue Then
                ' Removes whole turns. With MaxRadiant = π, 20 becomes 20 − 3·2π ≈ 1.15.
                Radiant = Radiant - Truncate(Radiant / (MaxRadiant * 2)) * (MaxRadiant * 2)

            ElseIf Math.Abs(Truncate(Radiant / (Integer.MaxValue * (MaxRadiant * 2)))) < Integer.MaxValue Then
                Radiant = Radiant - Truncate(Radiant / (Integer.MaxValue * (MaxRadiant * 2))) * (MaxRadiant * 2 * Integer.MaxValue)

            ElseIf Math.Abs(Truncate(Radiant / (Long.MaxValue * (MaxRadiant * 2)))) < Integer.MaxValue Then
                Radiant = Radiant - Truncate(Radiant / (Long.MaxValue * (MaxRadiant * 2))) * (MaxRadiant * 2 * Long.MaxValue)

            Else
                ' NaN fails every test above and lands here, where Math.Sign throws
                ' ArithmeticException.
                Radiant = Radiant - Math.Sign(Radiant) * (MaxRadiant * 2)

            End If

        Next

        ' At most 5 passes. A value still outside the range after them is returned unreduced.
        Return Radiant

    End Function

    ''' <summary>
    ''' Translate angle value range into 0..360 deg
    ''' </summary>
    ''' <param name="Degrees">decimal degrees</param>
    ''' <returns>adjusted angle</returns>
    ''' <remarks></remarks>
    Public Function AdjustDeg(ByVal Degrees As Double) As Double

        AdjustDeg = Degrees

        ' Result lies in [0, 360). Example: −30 gives 330 and 725 gives 5. Large magnitudes take
        ' one pass per 360°.
        Do While AdjustDeg >= 360
            AdjustDeg = AdjustDeg - 360
        Loop

        Do While AdjustDeg < 0
            AdjustDeg = AdjustDeg + 360
        Loop

        Return AdjustDeg

    End Function

    ''' <summary>
    ''' Test angle value to be in range (clockwise)
    ''' </summary>
    ''' <param name="Degrees">decimal degree value</param>
    ''' <param name="MinDeg">min angle value</param>
    ''' <param name="MaxDeg">max angle value</param>
    ''' <returns>True= in range; False= out of range</returns>
    ''' <remarks></remarks>
    Public Function InDeg(ByVal Degrees As Double, _
                      ByVal MinDeg As Double, _
                      ByVal MaxDeg As Double) As Boolean

        ' Min greater than Max means the range wraps through 0. Example: Min 350, Max 10 accepts
        ' 355 and 5 but not 180.
        If MinDeg <= MaxDeg Then
            Return ((Degrees >= MinDeg) And (Degrees <= MaxDeg))
        Else
            ' VB And binds tighter than Or, so this reads as two separate ranges joined by Or.
            Return ((Degrees >= MinDeg) And (Degrees < 360) Or _
                    (Degrees >= 0) And (Degrees <= MaxDeg))
        End If

    End Function

    ''' <summary>
    ''' Convert distance in meters to other unit
    ''' </summary>
    ''' <param name="DistanceMt">distance in meters</param>
    ''' <param name="ConversionUnit">target conversion unit</param>
    ''' <returns>converted distance</returns>
    ''' <remarks></remarks>
    Public Function MtToXXX( _
                    ByVal DistanceMt As Double, _
                    ByVal ConversionUnit As String) As Double

        ' scale is meters per unit. With a scale of 1000, 2500 m gives 2.5.
        Dim lUnit As XsdConversionUnits.conversionUnitType

        ' get ConversionUnit from ConversionUnit name
        lUnit = GetConversionUnit(App.gConversionUnits, ConversionUnit)

        ' convert meters to other unit
        Return (DistanceMt / lUnit.scale)

    End Function

    ''' <summary>
    ''' Convert distance in other unit to meters
    ''' </summary>
    ''' <param name="DistanceXXX">distance in other unit</param>
    ''' <param name="ConversionUnit">ConversionUnit name</param>
    ''' <returns>converted distance</returns>
    ''' <remarks></remarks>
    Public Function XXXToMt( _
                    ByVal DistanceXXX As Double, _
                    ByVal ConversionUnit As String) As Double

        Dim lUnit As XsdConversionUnits.conversionUnitType

        ' get ConversionUnit from ConversionUnit name
        lUnit = GetConversionUnit(App.gConversionUnits, ConversionUnit)

        ' convert other unit to meters
        Return (DistanceXXX * lUnit.scale)

    End Function


#Region "decimal degrees conversion"

    ''' <summary>
    ''' convert radiant to degrees
    ''' </summary>
    ''' <param name="Radiant">radiant value</param>
    ''' <returns>decimal degrees</returns>
    ''' <remarks></remarks>
    Public Function RadToDeg(ByVal Radiant As Double) As Double
        Return (Radiant * 180 / Math.PI)
    End Function

    ''' <summary>
    ''' convert degrees to radiant
    ''' </summary>
    ''' <param name="Degree">decimal degrees value</param>
    ''' <returns>radiant</returns>
    ''' <remarks></remarks>
    Public Function DegToRad(ByVal Degree As Double) As Double
        Return (Degree * Math.PI / 180)
    End Function

#End Region

#Region "Degrees minutes conversion"

    ''' <summary>
    ''' convert DD to DMM
    ''' </summary>
    ''' <param name="Degree">decimal degrees</param>
    ''' <param name="DecimalMin">decimal minutes number</param>
    ''' <returns>DMM</returns>
    ''' <remarks></remarks>
    Public Function DegToDmm(ByVal Degree As Double, _
                             ByVal DecimalMin As Integer) As CoordDMM

        Dim lSign As Integer, lDeg As Integer
        Dim lMin As Double

        ' The sign is kept apart from the degrees, so −0.5° still keeps its minus sign. Zero
        ' counts as positive.
        lSign = CInt(IIf(Math.Sign(Degree) = 0, 1, Math.Sign(Degree)))
        lDeg = Math.Abs(CInt(Truncate(Degree)))
        ' Math.Round accepts only 0..15 decimals and throws outside that range.
        lMin = Math.Round((Math.Abs(Degree) - lDeg) * 60, DecimalMin)

        ' Rounding can reach 60 minutes. Example: 10.99999° at 2 decimals gives 59.9994 → 60.00,
        ' carried to 11° 0'.
        If lMin >= 60 Then
            lMin = 0
            lDeg = lDeg + 1
        End If

        Return New CoordDMM(lSign, lDeg, lMin)

    End Function

    ''' <summary>
    ''' convert DMM to DD
    ''' </summary>
    ''' <param name="Degmin">DMM</param>
    ''' <returns>degrees</returns>
    ''' <remarks></remarks>
    Public Function DmmToDeg(ByVal Degmin As CoordDMM) As Double

        ' Only Sign carries the sign; a negative Degree is taken as its absolute value. Sign −1,
        ' 10°, 30' gives −10.5.
        Return ((Math.Abs(Degmin.Degree) + Degmin.Minutes / 60) * Degmin.Sign)

    End Function

#End Region

#Region "Degrees minutes seconds conversion"

    ''' <summary>
    ''' convert DD to DMS
    ''' </summary>
    ''' <param name="Degree">decimal degrees</param>
    ''' <param name="DecimalSec">decimal seconds number</param>
    ''' <returns>DMS</returns>
    ''' <remarks></remarks>
    Public Function DegToDms(ByVal Degree As Double, _
                             ByVal DecimalSec As Integer) As CoordDMS

        Dim lSign As Integer
        Dim lDeg As Integer, lMin As Integer
        Dim lSec As Double
        Dim lAppo As Double

        lSign = CInt(IIf(Math.Sign(Degree) = 0, 1, Math.Sign(Degree)))
        lDeg = Math.Abs(CInt(Truncate(Degree)))
        lAppo = (Math.Abs(Degree) - lDeg) * 60
        lMin = CInt(Truncate(lAppo))
        ' Example: 12.5125° gives 12°, 30.75' and then 30' 45".
        lSec = Math.Round((lAppo - lMin) * 60, DecimalSec)

        ' A rounded 60" carries into minutes, and 60' carries into degrees.
        If lSec >= 60 Then
            lSec = 0
            lMin = lMin + 1
            If lMin = 60 Then
                lMin = 0
                lDeg = lDeg + 1
            End If
        End If

        Return New CoordDMS( _
                lSign, lDeg, lMin, lSec)

    End Function

    ''' <summary>
    ''' convert DMS to decimal degrees
    ''' </summary>
    ''' <param name="Degminsec">DMS</param>
    ''' <returns>decimal degrees</returns>
    ''' <remarks></remarks>
    Public Function DmsToDeg(ByVal Degminsec As CoordDMS) As Double

        Return ((Math.Abs(Degminsec.Degree) + _
                 Degminsec.Minutes / 60 + _
                 Degminsec.Seconds / 3600) * _
                 Degminsec.Sign)

    End Function

#End Region


#Region "Radiant Conversion"

    ''' <summary>
    ''' convert radiant to DMS
    ''' </summary>
    ''' <param name="Radiant">radiant</param>
    ''' <param name="DecimalSec">decimal seconds number</param>
    ''' <returns>DMS</returns>
    ''' <remarks></remarks>
    Public Function RadToDms(ByVal Radiant As Double, _
                             ByVal DecimalSec As Integer) As CoordDMS

        Return Functions.DegToDms(Functions.RadToDeg(Radiant), DecimalSec)

    End Function

    ''' <summary>
    ''' convert DMS to radiant
    ''' </summary>
    ''' <param name="Degminsec">DMS</param>
    ''' <returns>radiant</returns>
    ''' <remarks></remarks>
    Public Function DmsToRad(ByVal Degminsec As CoordDMS) As Double

        Return Functions.DegToRad(Functions.DmsToDeg(Degminsec))

    End Function

    ''' <summary>
    ''' convert radiant to DMM
    ''' </summary>
    ''' <param name="Radiant">radiant</param>
    ''' <param name="DecimalMin">decimal minutes number</param>
    ''' <returns>DMM</returns>
    ''' <remarks></remarks>
    Public Function RadToDmm(ByVal Radiant As Double, _
                             ByVal DecimalMin As Integer) As CoordDMM

        Return Functions.DegToDmm(Functions.RadToDeg(Radiant), DecimalMin)

    End Function

    ''' <summary>
    ''' convert DMM to radiant
    ''' </summary>
    ''' <param name="Degmin">DMM</param>
    ''' <returns>radiant</returns>
    ''' <remarks></remarks>
    Public Function DmmToRad(ByVal Degmin As CoordDMM) As Double

        Return Functions.DegToRad(Functions.DmmToDeg(Degmin))

    End Function

#End Region

#Region "Longitude and latitude opposite values"

    ''' <summary>
    ''' Convert longitude value to antimeridian in radiant
    ''' </summary>
    ''' <param name="Radiant">longitude value to convert</param>
    ''' <returns>antimeridian radiant value</returns>
    ''' <remarks></remarks>
    Public Function OppositeLonRad(ByVal Radiant As Double) As Double

        Return (Math.Sign(-Radiant) * Math.PI + Radiant)

    End Function

    ''' <summary>
    ''' Convert latitude value to opposite value in radiant
    ''' </summary>
    ''' <param name="Radiant">latitude value to convert</param>
    ''' <returns>opposite radiant value</returns>
    ''' <remarks></remarks>
    Public Function OppositeLatRad(ByVal Radiant As Double) As Double

        Return (Math.Sign(-Radiant) * Math.PI / 2 + Radiant)

    End Function

    ''' <summary>
    ''' Convert longitude value to antimeridian in decimal degrees
    ''' </summary>
    ''' <param name="Degrees">longitude value to convert</param>
    ''' <returns>antimeridian decimal degrees value</returns>
    ''' <remarks></remarks>
    Public Function OppositeLonDeg(ByVal Degrees As Double) As Double

        ' Example: 30 gives −150 and −30 gives 150.
        Return (Math.Sign(-Degrees) * 180 + Degrees)

    End Function

    ''' <summary>
    ''' Convert latitude value to opposite value in decimal degrees
    ''' </summary>
    ''' <param name="Degrees">latitude value to convert</param>
    ''' <returns>opposite decimal degrees value</returns>
    ''' <remarks></remarks>
    Public Function OppositeLatDeg(ByVal Degrees As Double) As Double

        Return (Math.Sign(-Degrees) * 90 + Degrees)

    End Function

#End Region

#Region "datum conversion"

    ''' <summary>
    ''' Calculate conversion between FROM datum and TO datum (Datum may be ellipsoid)
    ''' </summary>
    ''' <param name="FromGeoCoordRad">source coordinate</param>
    ''' <param name="FromDatum">source datum</param>
    ''' <param name="ToDatum">target datum</param>
    ''' <returns>geocoordinate in target datum</returns>
    ''' <remarks></remarks>
    Public Function ConvDatum( _
        ByVal FromGeoCoordRad As GeoCoordRad, _
        ByVal FromDatum As XsdDatums.datumType, _
        ByVal ToDatum As XsdDatums.datumType) As GeoCoordRad
        ' Converts through earth-centred Cartesian coordinates. Datums with the same name skip
        ' conversion and return the input unchanged.
        Dim wgs84 As GeoCoordECEF
        Dim wgs84ConvCoord As GeoCoordECEF

        ' if FromDatum = ToDatum no conversion is required
        If FromDatum.name = ToDatum.name Then Return FromGeoCoordRad

        ' convert coordinate from Geographic RAD to ECEF
        wgs84 = FromGeoCoordRad.ToGeoCoordECEF(FromDatum)

        ' convert ECEF coordinate to target datum
        wgs84ConvCoord = wgs84.ConvDatum(FromDatum, ToDatum)

        ' return coordinate in target datum
        Return wgs84ConvCoord.ToGeoCoordRad(ToDatum)

    End Function

#End Region

#Region "Geodetic distance and azimuth"

    ''' <summary>
    ''' Calculate orthodromic geodetic distance between two points on an ellipsoid
    ''' conformal to Datum
    ''' </summary>
    ''' <param name="FromPoint">start point geocoordinate in radians</param>
    ''' <param name="ToPoint">end point geocoordinate in radians</param>
    ''' <param name="Datum">datum of the ellipsoid</param>
    ''' <returns>ortodromic distance in ellipsoid geoid UoMs</returns>
    ''' <remarks></remarks>
    Public Function OrthodromicDistance( _
                ByVal FromPoint As GeoCoordRad, _
                ByVal ToPoint As GeoCoordRad, _
                ByVal Datum As XsdDatums.datumType) As Double

        Dim i As Integer
        Dim f As Double, dGeoRad As Double

        Dim ks As Double
        Dim c2pm As Double, d As Double, c As Double
        Dim u1 As Double, j As Double, e As Double, fc As Double
        Dim re As Double, k1 As Double, k2 As Double


        If Datum.eccentricity = 0 Then

            ' quick formula if datum is spherical
            Dim a1, a2, a3 As Double

            a1 = FromPoint.Latitude - ToPoint.Latitude
            a2 = FromPoint.Longitude - ToPoint.Longitude

            a3 = Math.Sin(a1 / 2) * Math.Sin(a1 / 2) + _
                    Math.Cos(FromPoint.Latitude) * Math.Cos(ToPoint.Latitude) * _
                     Math.Sin(a2 / 2) * Math.Sin(a2 / 2)

            ' Haversine on a sphere of radius rMajor. Atan(√a/√(1−a)) is half the central angle.
            ' For antipodal points a = 1, the division gives +Infinity and Atan returns π/2, so
            ' the result is π·rMajor.
            Return (2 * Datum.rMajor * Math.Atan(Math.Sqrt(a3) / Math.Sqrt(1 - a3)))

        Else

            ks = 5.0E-14
            f = Datum.flattening

            c2pm = 1 - f
            ' c and d are tan of the reduced latitudes: (1−f)·tan(latitude). At ±π/2 the cosine is
            ' tiny but not zero, so the values are huge but finite.
            c = c2pm * Math.Sin(FromPoint.Latitude) / Math.Cos(FromPoint.Latitude)
            d = c2pm * Math.Sin(ToPoint.Latitude) / Math.Cos(ToPoint.Latitude)

            ' k1 and k2 are the cosines of the reduced latitudes and u1 is the sine of the first.
            ' Then j = cosU1·cosU2, e = cosU1·sinU2 and fc = sinU1·sinU2.
            k1 = 1 / Math.Sqrt(c * c + 1)
            k2 = 1 / Math.Sqrt(d * d + 1)
            u1 = k1 * c
            j = k1 * k2
            e = j * d
            fc = e * c

            dGeoRad = ToPoint.Longitude - FromPoint.Longitude

            ' Iterates on the longitude difference on the auxiliary sphere. Inside the loop, vv is
            ' sin σ, sd is cos σ, ce is σ, et is sin α and re is cos²α.
            Do
                ' begins function
                Dim ce, et, rd, sd, tc, vv As Double
                Dim td, uc, vw, vx, vz As Double

                tc = Math.Sin(dGeoRad)
                rd = Math.Cos(dGeoRad)
                c = k2 * tc
                d = e - u1 * k2 * rd

                vv = Math.Sqrt(c ^ 2 + d ^ 2)

                sd = j * rd + fc

                ce = Math.Atan2(vv, sd)

                et = j * tc / vv
                re = 1 - et * et

                tc = fc + fc

                ' re is cos²α. It is zero when the geodesic runs along the equator, so the
                ' division is skipped and tc stays 2·sinU1·sinU2.
                If re > 0 Then
                    tc = -tc / re + sd
                End If

                td = tc * tc * 2 - 1

                uc = ((-3 * re + 4) * f + 4) * re * f / 16

                vx = dGeoRad

                dGeoRad = ((td * sd * uc + tc) * vv * uc + ce) * et

                ' Exit test compares the new longitude difference with the previous one to 5e-14
                ' rad. The loop gives up after 101 passes.
                dGeoRad = (1 - uc) * dGeoRad * f + ToPoint.Longitude - FromPoint.Longitude

                ' no more differences: exit!
                If Math.Abs(vx - dGeoRad) <= ks Then

                    ' ends function

                    dGeoRad = Math.Sqrt((1 / (c2pm * c2pm) - 1) * re + 1) + 1

                    ' dGeoRad is reused here as a series term for the distance, no longer a
                    ' longitude difference.
                    dGeoRad = (dGeoRad - 2) / dGeoRad

                    uc = 1 - dGeoRad

                    uc = (dGeoRad * dGeoRad / 4 + 1) / uc
                    vx = (0.375 * dGeoRad * dGeoRad - 1) * dGeoRad
                    dGeoRad = td * sd
                    vz = 1 - 2 * td
                    vw = ((((vv * vv * 4 - 3) * vz * tc * vx / 6 - dGeoRad) * vx / 4 + tc) * _
                            vv * vx + ce) * uc * c2pm * Datum.rMajor

                    Return vw

                End If

                i = i + 1

            Loop Until i > 100

        End If

        ' Reached only when the loop did not converge. For identical points vv is 0, et becomes
        ' NaN, and every later comparison is false. So coincident points end up here after 101
        ' passes and get 0.
        If Math.Abs(FromPoint.Longitude - ToPoint.Longitude) <= (10 ^ -10) And _
            Math.Abs(FromPoint.Latitude - ToPoint.Latitude) <= (10 ^ -10) Then

            Return 0
        End If

        ' Both points on the equator: the distance is the longitude difference times rMajor.
        If Math.Abs(FromPoint.Latitude) <= (10 ^ -10) And _
            Math.Abs(ToPoint.Latitude) <= (10 ^ -10) Then

            Return (Math.Abs(FromPoint.Longitude - ToPoint.Longitude) * Datum.rMajor)
        End If

        ' Any other non-converging pair also returns 0.
        Return 0

    End Function

    ''' <summary>
    ''' Computes the azimuth from FromPoint to ToPoint
    ''' </summary>
    ''' <param name="FromPoint">start coordinate in radians</param>
    ''' <param name="ToPoint">end coordinate in radians</param>
    ''' <param name="Datum">datum to compute azimuth</param>
    ''' <returns>azimuth angle in radians</returns>
    ''' <remarks></remarks>
    Public Function ComputeAzimuth( _
                ByVal FromPoint As GeoCoordRad, _
                ByVal ToPoint As GeoCoordRad, _
                ByVal Datum As XsdDatums.datumType) As Double

        Const M2PI As Double = 2 * Math.PI

        ' Flattening is derived from the two radii here, not read from Datum.flattening.
        Dim flattening As Double = (Datum.rMajor - Datum.rMinor) / Datum.rMajor
        Dim onemf, f3, f4, f5 As Double

        onemf = 1 - flattening
        f3 = flattening * flattening
        f4 = flattening * f3
        f5 = flattening * f4

        ' first eccentricity squared
        Dim eSq As Double = flattening * (2 - flattening)

        Dim cosU1, cosU2, sinU1, sinU2 As Double
        Dim lambda, d, aa, bb, p As Double
        Dim cosSigma, sinSigma, sinAlpha, sigma As Double
        Dim sinLamda, cosLamda As Double
        Dim cos2Alpha, cos2SigmaM, deltaSigma, lastLamda, lambdaDiff As Double
        Dim cos2SigmaM2, cos2SigmaM3, sin2Sigma, sin3Sigma As Double
        Dim termA, termB, termC, termD As Double
        Dim j As Integer
        Dim k, k1, k2, k3, k4 As Double
        Dim distance As Double

        k1 = -0.25 * flattening * (1 + flattening + f3)
        k2 = 0.1875 * f3 * (1 + 2.25 * flattening)
        k3 = 0.1953125 * f4

        ' series coefficients of the longitude correction
        Dim e As Double = f4 * (1 + 2.25 * flattening)
        Dim a1, a2, a3, b1, b2, b3, c2, c3, d3 As Double
        a1 = -f3 * (1 + flattening + f3) / 4
        a2 = 0.1875 * e
        a3 = -0.1953125 * f5
        b1 = -a1
        b2 = -0.25 * e
        b3 = 0.29296875 * f5
        c2 = 0.03125 * e
        c3 = 0.05859375 * f5
        d3 = 5 * f5 / 768

        ' The longitude difference is wrapped into [−π, π) before any test, so 350° and −10° give
        ' the same route.
        Dim delta_LongitudeRadians As Double = castToAngleRange(ToPoint.Longitude - FromPoint.Longitude)
        Dim lambdaAbs As Double = Math.Abs(delta_LongitudeRadians)
        ' Same meridian: the azimuth is 0 when heading north, otherwise π. Identical points also
        ' get π. This early exit also keeps sinSigma from being zero in the main loop.
        If lambdaAbs < 5.0E-14 Then
            ' Points on the same meridian: moving towards North (alpha = 0) or towards South (alpha = 180).
            distance = getMeridianArcLengthRadians(FromPoint.Latitude, ToPoint.Latitude, Datum)
            ComputeAzimuth = CDbl(IIf(ToPoint.Latitude > FromPoint.Latitude, 0, Math.PI))
            Return ComputeAzimuth
        End If

        Dim epsilon As Double = eSq / (1 - eSq) ' Second eccentricity squared
        Dim m_pi_m_f As Double = Math.PI * onemf

        ' 0.007 rad is about 0.4°. Both points near the equator and the longitude difference at
        ' least π(1−f) is the near-antipodal case, where the main loop does not converge.
        If (lambdaAbs >= m_pi_m_f And FromPoint.Latitude < 0.007 And FromPoint.Latitude > -0.007 And ToPoint.Latitude < 0.007 And ToPoint.Latitude > -0.007) Then
            ' nearly antipodal points on the equator
            Dim salida, cosU0Sqrd, ALPHA0, PHI0, cp, cpSQ, cpFOURTH, cpSIXTH, cpEIGHTH, meridian_ArcLengthRadians As Double
            Dim m_AzimuthRadians As Double
            ' lambdaAbs ≥ π(1−f) means π − lambdaAbs ≤ π·f, so salida ≤ 1 and Asin stays in range.
            salida = (Math.PI - lambdaAbs) / (Math.PI * flattening)
            PHI0 = Math.Asin(salida)
            j = 0
            deltaSigma = Double.MaxValue
            ' Iterate until the value converges. Keep iteration to a reasonable limit.
            Do While deltaSigma >= 5.0E-13
                j = j + 1
                ' At most 8 passes. Without convergence the function returns 0, the same value as
                ' a due-north azimuth.
                If j > 8 Then
                    Return 0
                End If
                ALPHA0 = Math.Cos(PHI0)
                cosU0Sqrd = ALPHA0 * ALPHA0
                cosSigma = 1 + k1 * cosU0Sqrd + k2 * cosU0Sqrd * cosU0Sqrd + k3 * cosU0Sqrd * cosU0Sqrd * cosU0Sqrd
                ALPHA0 = Math.Asin(salida / cosSigma)
                lastLamda = PHI0
                PHI0 = ALPHA0
                deltaSigma = Math.Abs(ALPHA0 - lastLamda)
            Loop
            ' West-going routes (negative longitude difference) mirror the azimuth to 2π − α.
            m_AzimuthRadians = CDbl(IIf(delta_LongitudeRadians < 0, M2PI - ALPHA0, ALPHA0))
            ComputeAzimuth = castToAngleRange(m_AzimuthRadians)
            If ComputeAzimuth < 0 Then
                ComputeAzimuth = M2PI + ComputeAzimuth
            End If
            ' distance along the equator
            ALPHA0 = Math.Cos(m_AzimuthRadians)
            cpSQ = epsilon * ALPHA0 * ALPHA0
            cpFOURTH = cpSQ * cpSQ
            cpSIXTH = cpFOURTH * cpSQ
            cpEIGHTH = cpSIXTH * cpSQ
            cp = 1 + 0.25 * cpSQ + 0.046875 * cpFOURTH + 0.01953125 * cpSIXTH + -0.01068115234375 * cpEIGHTH
            ALPHA0 = Math.Sin(m_AzimuthRadians)
            meridian_ArcLengthRadians = Datum.rMajor * Math.PI * (1 - flattening * Math.Abs(ALPHA0) * cosSigma - cp * onemf)
            distance = Datum.rMajor * lambdaAbs - meridian_ArcLengthRadians
            Return ComputeAzimuth
        End If

        Dim reducedLat1, reducedLat2 As Double

        'ellipsoid helping values computation
        reducedLat1 = Math.Atan(onemf * Math.Sin(FromPoint.Latitude) / Math.Cos(FromPoint.Latitude))
        reducedLat2 = Math.Atan(onemf * Math.Sin(ToPoint.Latitude) / Math.Cos(ToPoint.Latitude))
        sinU1 = Math.Sin(reducedLat1)
        cosU1 = Math.Cos(reducedLat1)
        sinU2 = Math.Sin(reducedLat2)
        cosU2 = Math.Cos(reducedLat2)
        'End of ellipsoidal helping values computation

        lambda = delta_LongitudeRadians

        ' Main iteration on λ to 5e-14 rad with at most 8 passes. A non-converging pair returns 0.
        j = 0
        lambdaDiff = Double.MaxValue
        Do While lambdaDiff >= 5.0E-14
            j = j + 1
            If j > 8 Then
                Return 0
            End If
            cosLamda = Math.Cos(lambda)
            sinLamda = Math.Sin(lambda)
            cosSigma = sinU1 * sinU2 + cosU1 * cosU2 * cosLamda
            sinSigma = Math.Sqrt(sinLamda * cosU2 * sinLamda * cosU2 + (sinU2 * cosU1 - sinU1 * cosU2 * cosLamda) * (sinU2 * cosU1 - sinU1 * cosU2 * cosLamda))
            sigma = Math.Atan2(sinSigma, cosSigma)
            sinAlpha = cosU1 * cosU2 * sinLamda / sinSigma
            cos2Alpha = 1 - sinAlpha * sinAlpha
            aa = cos2Alpha * cos2Alpha
            bb = cos2Alpha * aa
            termA = flattening + a1 * cos2Alpha + a2 * aa + a3 * bb
            termB = b1 * cos2Alpha + b2 * aa + b3 * bb
            termC = c2 * aa + c3 * bb
            termD = d3 * bb
            p = 0
            ' On an equatorial geodesic cos²α is near 0. The term is then left at 0, so cos2σm
            ' equals cos σ.
            If cos2Alpha > 5.0E-15 Then
                p = -2 * sinU1 * sinU2 / cos2Alpha
            End If
            cos2SigmaM = cosSigma + p
            cos2SigmaM2 = 2 * cos2SigmaM * cos2SigmaM - 1
            cos2SigmaM3 = cos2SigmaM * (4 * cos2SigmaM * cos2SigmaM - 3)
            sin2Sigma = 2 * sinSigma * cosSigma
            sin3Sigma = sinSigma * (3 - 4 * sinSigma * sinSigma)
            deltaSigma = sinAlpha * (termA * sigma + termB * sinSigma * cos2SigmaM + termC * sin2Sigma * cos2SigmaM2 + termD * sin3Sigma * cos2SigmaM3)
            lastLamda = delta_LongitudeRadians + deltaSigma
            lambdaDiff = Math.Abs(lastLamda - lambda)
            lambda = delta_LongitudeRadians + deltaSigma
        Loop

        ' Calculate distance
        aa = epsilon * cos2Alpha
        k = 1 + aa * (0.25 + aa * (-0.046875 + aa * (0.01953125 - aa * 0.01068115234375)))
        k2 = aa * (-0.25 + aa * (0.0625 + aa * (-0.029296875 + aa * 0.01708984375)))
        k3 = aa * aa * (-0.0078125 + aa * (0.005859375 - aa * 0.0042724609375))
        k4 = aa * aa * aa * (-0.0006510416666666666 + aa * 0.0008138020833333334)
        distance = Datum.rMinor * (k * sigma + k2 * sinSigma * cos2SigmaM + k3 * sin2Sigma * cos2SigmaM2 + k4 * sin3Sigma * cos2SigmaM3)

        ' Default when both points lie on the equator: east (π/2) for a positive longitude
        ' difference, west (3π/2) otherwise.
        d = CDbl(IIf(delta_LongitudeRadians < 0, 1.5 * Math.PI, Math.PI / 2))

        If Math.Abs(sinU1) >= 5.0E-15 Or Math.Abs(sinU2) >= 5.0E-15 Then

            ' Computes Azimuth Alpha12
            aa = sinLamda * cosU2 / (sinU2 * cosU1 - cosLamda * sinU1 * cosU2)
            ' bb equals cosU2·sinλ/sinσ, and bb/aa equals (cosU1·sinU2 − sinU1·cosU2·cosλ)/sinσ.
            ' These are the east and north components scaled by the same positive 1/sinσ, so Atan2
            ' returns the azimuth in the right quadrant.
            bb = sinAlpha / cosU1

            ' Computes two-value inverse tangent so works in both NE and NW quadrants.
            d = Math.Atan2(bb, bb / aa)

        End If

        ' Result is normalized to [0, 2π).
        ComputeAzimuth = castToAngleRange(d)
        If ComputeAzimuth < 0 Then
            ComputeAzimuth = M2PI + ComputeAzimuth
        End If

        Return ComputeAzimuth

    End Function

    ''' <summary>
    ''' Calculate destination GeoCoordRad from a starting point, azimuth and
    ''' orthodromic distance
    ''' </summary>
    ''' <param name="FromPoint">start point geocoordinate in radians</param>
    ''' <param name="Azimuth">azimuth angle in radians</param>
    ''' <param name="Distance">ortodromic distance</param>
    ''' <param name="Datum">datum to compute destination coordinate</param>
    ''' <returns>destination coordinate in radians</returns>
    ''' <remarks></remarks>
    Public Function ComputeDestination(
                        ByVal FromPoint As GeoCoordRad,
                        ByVal Azimuth As Double,
                        ByVal Distance As Double,
                        ByVal Datum As XsdDatums.datumType) As GeoCoordRad

        Dim r As Double
        Dim f As Double
        Dim x As Double
        Dim y As Double
        Dim zc As Double

        Dim t As Double
        Dim w As Double
        Dim v As Double
        Dim z As Double
        Dim g As Double
        Dim d As Double

        Dim m1 As Double

        Dim omf, s1, c1, r1, ss1, w1, z1, c2 As Double
        Dim sinZ, cosZ, cos2Sm As Double
        Dim lat, lam, lon As Double

        'f= (M - m) / M
        f = (Datum.rMajor - Datum.rMinor) / Datum.rMajor
        omf = 1 - f

        'tangent of the reduced latitude
        t = omf * Math.Sin(FromPoint.Latitude) / Math.Cos(FromPoint.Latitude)

        'azimuth sine and cosine
        s1 = Math.Sin(Azimuth)
        c2 = Math.Cos(Azimuth)
        ' m1 is 2σ1, twice the angle on the auxiliary sphere from the equator crossing to the
        ' start point.
        m1 = CDbl(IIf(Not (c2 = 0), Math.Atan2(t, c2) * 2, 0))

        w1 = 1 / Math.Sqrt(t * t + 1)
        ss1 = t * w1
        c1 = w1 * s1
        r1 = 1 - c1 * c1

        ' r is (√(1+e'²cos²α) − 1)/(√(1+e'²cos²α) + 1), where e'² = 1/(1−f)² − 1. The later x and
        ' y are series factors built from it.
        r = Math.Sqrt((1 / omf / omf - 1) * r1 + 1) + 1
        r = (r - 2) / r

        'x=(1-r)
        x = 1 - r

        'x=(r^2/4+1)/(1-r)
        x = (r * r / 4 + 1) / x

        'y=(0.375*r^2-1)*r
        y = (0.375 * r * r - 1) * r

        ' z1 is the first estimate of the arc on the auxiliary sphere. Distance must be in the
        ' same unit as rMajor.
        z1 = Distance / omf / Datum.rMajor / x

        z = z1

        w = Double.MaxValue
        ' Iterates until the arc changes by at most 5e-14 rad. No pass limit is set.
        Do While w > 5.0E-14

            sinZ = Math.Sin(z)
            cosZ = Math.Cos(z)
            cos2Sm = Math.Cos(m1 + z)

            v = cos2Sm * cos2Sm * 2 - 1

            zc = z

            g = v * cosZ

            z = v + v - 1

            z = (((sinZ * sinZ * 4 - 3) * z * cos2Sm * y / 6 + g) * y / 4 - cos2Sm) * sinZ * y + z1

            'w=ABS(z-zc)
            w = Math.Abs(z - zc)

        Loop

        'destination latitude
        d = w1 * cosZ * c2 - ss1 * sinZ
        ' x is (1−f) times a non-negative root, so Atan2 keeps latitude within [−π/2, π/2].
        x = omf * Math.Sqrt(c1 * c1 + d * d)
        y = ss1 * cosZ + w1 * sinZ * c2
        lat = Math.Atan2(y, x)

        'destination longitude
        x = w1 * cosZ - ss1 * sinZ * c2
        lam = Math.Atan2(sinZ * s1, x)
        x = ((-3 * r1 + 4) * f + 4) * r1 * f / 16
        y = ((v * cosZ * x + cos2Sm) * sinZ * x + z) * c1
        lon = FromPoint.Longitude + lam - (1 - x) * y * f
        ' Longitude is wrapped into [−π, π). Height is always returned as 0.
        lon = castToAngleRange(lon)

        Return New GeoCoordRad(lon, lat, 0)

    End Function

    ''' <summary>
    ''' Wraps into [−π, π). Example: 3π/2 gives Floor(0.75 + 0.5) = 1, so the result is −π/2. π
    ''' itself maps to −π.
    ''' </summary>
    Private Function castToAngleRange(ByVal alpha As Double) As Double
        ' Adjust angle to range -Math.Pi To Math.Pi
        Return alpha - Math.PI * 2 * Math.Floor(alpha / (Math.PI * 2) + 0.5)
    End Function


    Private Function getMeridianArcLengthRadians(ByVal P1 As Double, ByVal P2 As Double, ByVal Datum As XsdDatums.datumType) As Double
        ' Helper function to return the meridian arc length given the Start latitude and Finish latitude
        Dim flattening As Double = (Datum.rMajor - Datum.rMinor) / Datum.rMajor

        ' first eccentricity squared and its powers
        Dim eSq, e2, e4, e6, e8, e10 As Double
        eSq = flattening * (2 - flattening)
        e2 = eSq
        e4 = e2 * e2
        e6 = e4 * e2
        e8 = e6 * e2
        e10 = e8 * e2

        ' meridian arc series coefficients
        Dim coeffA, coeffB, coeffC, coeffD, coeffE, coeffF As Double
        ' Meridian arc series coefficients in powers of the first eccentricity squared, up to
        ' e^10.
        coeffA = 1 + 0.75 * e2 + 0.703125 * e4 + 0.68359375 * e6 + 0.67291259765625 * e8 + 0.6661834716796875 * e10
        coeffB = 0.75 * e2 + 0.9375 * e4 + 1.025390625 * e6 + 1.07666015625 * e8 + 1.1103057861328125 * e10
        coeffC = 0.234375 * e4 + 0.41015625 * e6 + 0.538330078125 * e8 + 0.63446044921875 * e10
        coeffD = 0.068359375 * e6 + 0.15380859375 * e8 + 0.23792266845703125 * e10
        coeffE = 0.01922607421875 * e8 + 0.0528717041015625 * e10
        coeffF = 0.00528717041015625 * e10

        Dim sP1 As Double = Math.Abs(P1)
        Dim sP2 As Double = Math.Abs(P2)
        Dim dLat As Double = P2 - P1
        If sP1 > 5.0E-15 Or sP2 <= 1.5707963267948915 Or sP2 >= 1.5707963267949017 Then
            Dim sin2 As Double = Math.Sin(P2 * 2) - Math.Sin(P1 * 2)
            Dim sin4 As Double = Math.Sin(P2 * 4) - Math.Sin(P1 * 4)
            Dim sin6 As Double = Math.Sin(P2 * 6) - Math.Sin(P1 * 6)
            Dim sin8 As Double = Math.Sin(P2 * 8) - Math.Sin(P1 * 8)
            Dim sin10 As Double = Math.Sin(P2 * 10) - Math.Sin(P1 * 10)
            sP2 = -sin2 * coeffB / 2 + sin4 * coeffC / 4 - sin6 * coeffD / 6 + sin8 * coeffE / 8 - sin10 * coeffF / 10
        End If
        sP1 = dLat * coeffA
        ' Arc = rMajor·(1−e²)·(A·Δφ + sine terms), returned as an absolute value.
        Return Math.Abs(Datum.rMajor * (1 - eSq) * (sP1 + sP2))
    End Function

#End Region

#Region "zoom conversion"

    ''' <summary>
    ''' Convert distance in pixels to distance in meters
    ''' </summary>
    ''' <param name="ScaleFact">zoom factor</param>
    ''' <param name="VectShift">vector start point distance</param>
    ''' <param name="VectMapScrollPix">map scroll position in pixels</param>
    ''' <param name="CartPixel">point in pixel</param>
    ''' <returns>point distance in meters</returns>
    ''' <remarks></remarks>
    Public Function PixToDist( _
        ByVal ScaleFact As Double, _
        ByVal VectShift As CartMeters, _
        ByVal VectMapScrollPix As Point, _
        ByVal CartPixel As Point) As CartMeters

        Dim lX As Double
        Dim lY As Double

        ' Pixel Y grows downward and meter Y upward, hence the negation. ScaleFact is meters per
        ' pixel. Example: scale 2, scroll (100,50), pixel (10,20), zero shift gives (220, −140).
        lX = (CartPixel.X + VectMapScrollPix.X) * ScaleFact - VectShift.X
        lY = (-(CartPixel.Y + VectMapScrollPix.Y)) * ScaleFact + VectShift.Y

        Return (New CartMeters(lX, lY, 0))

    End Function

    ''' <summary>
    ''' Convert distance in meters to distance in pixels
    ''' </summary>
    ''' <param name="ScaleFact">zoom factor</param>
    ''' <param name="VectShift">vector start point distance</param>
    ''' <param name="VectMapScrollPix">map scroll position in pixels</param>
    ''' <param name="PointDist">point in meters</param>
    ''' <returns>point pixel</returns>
    ''' <remarks></remarks>
    Public Function DistToPix( _
        ByVal ScaleFact As Double, _
        ByVal VectShift As CartMeters, _
        ByVal VectMapScrollPix As Point, _
        ByVal PointDist As CartMeters) As Point

        Dim lX As Integer
        Dim lY As Integer

        ' Inverse of the pixel-to-meter conversion: (220, −140) maps back to (10,20). CInt rounds
        ' half to even and throws OverflowException outside the Integer range.
        lX = CInt((PointDist.X + VectShift.X) / ScaleFact - VectMapScrollPix.X)
        lY = CInt((-PointDist.Y + VectShift.Y) / ScaleFact - VectMapScrollPix.Y)

        Return (New Point(lX, lY))

    End Function

    ''' <summary>
    ''' Convert distance in pixels to distance in meters
    ''' </summary>
    ''' <param name="ZoomFact">zoom factor</param>
    ''' <param name="MousePix">mouse position in pixels</param>
    ''' <param name="RastMapScrollPix">map scroll position in pixels</param>
    ''' <param name="Map">map</param>
    ''' <returns>distance in meters</returns>
    ''' <remarks></remarks>
    Public Function PixToDist( _
            ByVal ZoomFact As Double, _
            ByVal MousePix As Point, _
            ByVal RastMapScrollPix As Point, _
            ByVal Map As XsdMap.map) As CartMeters

        Dim lX As Double
        Dim lY As Double

        ' calculate view distance from screen
        lX = (MousePix.X + RastMapScrollPix.X) / ZoomFact - Map.size.width / 2
        ' ZoomFact is screen pixels per map pixel. Subtracting half the map size puts the origin
        ' at the map center.
        lY = (MousePix.Y + RastMapScrollPix.Y) / ZoomFact - Map.size.height / 2

        ' 4 coefficients are a scale and offset per axis. 6 are a full affine transform.
        Select Case Map.gref.forCoeffCollection.Count

            ' linear gref
            Case 4

                Dim lPx As Double
                Dim lPy As Double

                ' calculate cartographic coord from view distance
                lPx = Map.gref.forCoeffCollection(0) * lX + Map.gref.forCoeffCollection(1)
                lPy = Map.gref.forCoeffCollection(2) * lY + Map.gref.forCoeffCollection(3)

                Return (New CartMeters(lPx, lPy, 0))

            Case 6

                Dim lPx As Double
                Dim lPy As Double

                ' affine gref
                ' calculate cartographic coord from view distance
                lPx = Map.gref.forCoeffCollection(0) * lX + Map.gref.forCoeffCollection(1) * lY + Map.gref.forCoeffCollection(2)
                lPy = Map.gref.forCoeffCollection(3) * lX + Map.gref.forCoeffCollection(4) * lY + Map.gref.forCoeffCollection(5)

                Return (New CartMeters(lPx, lPy, 0))

        End Select

        ' Any other coefficient count returns Nothing.
        Return Nothing

    End Function

    ''' <summary>
    ''' Convert distance in meters to distance in pixels
    ''' </summary>
    ''' <param name="ZoomFact">zoom factor</param>
    ''' <param name="PointDist">point in meters</param>
    ''' <param name="RastMapScrollPix">map scroll position in pixels</param>
    ''' <param name="Map">map</param>
    ''' <returns>point pixel</returns>
    ''' <remarks></remarks>
    Public Function DistToPix( _
        ByVal ZoomFact As Double, _
        ByVal PointDist As CartMeters, _
        ByVal RastMapScrollPix As Point, _
        ByVal Map As XsdMap.map) As Point

        Dim lX As Integer
        Dim lY As Integer
        ' With a coefficient count other than 4 or 6, XX and YY stay 0 and the result is the map
        ' center pixel.
        Dim XX As Double
        Dim YY As Double

        ' Ax X + By Y + C 
        ' Dy X + Ey Y + F 

        Select Case Map.gref.invCoeffCollection.Count

            ' linear gref
            Case 4

                ' calculate view distance from cartographic coord
                XX = Map.gref.invCoeffCollection(0) * PointDist.X + Map.gref.invCoeffCollection(1)
                YY = Map.gref.invCoeffCollection(2) * PointDist.Y + Map.gref.invCoeffCollection(3)

            Case 6

                ' affine gref
                ' calculate view distance from cartographic coord
                XX = Map.gref.invCoeffCollection(0) * PointDist.X + Map.gref.invCoeffCollection(1) * PointDist.Y + Map.gref.invCoeffCollection(2)
                YY = Map.gref.invCoeffCollection(3) * PointDist.X + Map.gref.invCoeffCollection(4) * PointDist.Y + Map.gref.invCoeffCollection(5)

        End Select

        ' calculate view pixel from view distance
        lX = CInt((XX + Map.size.width / 2) * ZoomFact) - RastMapScrollPix.X
        lY = CInt((YY + Map.size.height / 2) * ZoomFact) - RastMapScrollPix.Y

        Return (New Point(lX, lY))

    End Function

#End Region

    ''' <summary>
    ''' parse string into words
    ''' </summary>
    ''' <param name="sentence">sentence to parse</param>
    ''' <returns>words array</returns>
    ''' <remarks></remarks>
    Public Function GetWords(ByVal sentence As String) As String()

        ' remove comment if sentence has comments
        If sentence.IndexOf("*") <> -1 Then _
            sentence = sentence.Substring(0, sentence.IndexOf("*"))

        ' Text from the first '*' on is dropped. Empty fields are kept and nothing is trimmed.
        ' "a,b,,c*x" gives {"a","b","","c"}.
        Return sentence.Split(CChar(","))

    End Function

    ''' <summary>
    ''' Do a strong copy of an object
    ''' </summary>
    ''' <param name="obj">object to copy</param>
    ''' <returns>created object</returns>
    ''' <remarks></remarks>
    Public Function ObjectCopy(ByVal obj As Object) As Object

        Dim ms As New MemoryStream(5000)
        Dim objContext As New Runtime.Serialization.StreamingContext( _
                               Runtime.Serialization.StreamingContextStates.Clone)
        ' BinaryFormatter needs every type in the object graph marked Serializable and throws
        ' SerializationException otherwise. The Clone context tells serialization callbacks that
        ' this is a copy.
        Dim objBinary As New Runtime.Serialization.Formatters.Binary.BinaryFormatter( _
                               Nothing, objContext)
        Dim appo As Object

        ' The stream grows past its 5000-byte starting capacity when needed.
        objBinary.Serialize(ms, obj)
        ms.Seek(0, SeekOrigin.Begin)
        appo = objBinary.Deserialize(ms)
        ms.Close()
        Return appo

    End Function

#Region "chars to numbers"

    ''' <summary>
    ''' Extracts a short from charaters array
    ''' </summary>
    ''' <param name="chars">characters array</param>
    ''' <param name="index">characters array start index to read</param>
    ''' <param name="big">true if avaliable bytes are in big endian architecture</param>
    ''' <returns>short value</returns>
    ''' <remarks></remarks>
    Public Function GetShort(ByVal chars() As Char, ByVal index As Integer, ByVal big As Boolean) As Short

        Dim bytes(1) As Byte
        ' Each char must map to exactly one byte in Encoding.Default, the system ANSI code page.
        ' Otherwise the byte count and the value change. index+2 must lie within chars.
        bytes = System.Text.Encoding.Default.GetBytes(chars, index, 2)
        If big Then
            ' BitConverter reads in machine order. Reversing assumes a little-endian machine.
            System.Array.Reverse(bytes)
        End If
        Return BitConverter.ToInt16(bytes, 0)

    End Function

    ''' <summary>
    ''' Extracts an integer from charaters array
    ''' </summary>
    ''' <param name="chars">characters array</param>
    ''' <param name="index">characters array start index to read</param>
    ''' <param name="big">true if avaliable bytes are in big endian architecture</param>
    ''' <returns>integer value</returns>
    ''' <remarks></remarks>
    Public Function GetInteger(ByVal chars() As Char, ByVal index As Integer, ByVal big As Boolean) As Integer

        Dim bytes(3) As Byte
        bytes = System.Text.Encoding.Default.GetBytes(chars, index, 4)
        If big Then
            System.Array.Reverse(bytes)
        End If

        Return BitConverter.ToInt32(bytes, 0)

    End Function

    ''' <summary>
    ''' Extracts a double from charaters array
    ''' </summary>
    ''' <param name="chars">characters array</param>
    ''' <param name="index">characters array start index to read</param>
    ''' <param name="big">true if avaliable bytes are in big endian architecture</param>
    ''' <returns>double value</returns>
    ''' <remarks></remarks>
    Public Function GetDouble(ByVal chars() As Char, ByVal index As Integer, ByVal big As Boolean) As Double

        Dim bytes(7) As Byte
        bytes = System.Text.Encoding.Default.GetBytes(chars, index, 8)
        If big Then
            System.Array.Reverse(bytes)
        End If

        Return BitConverter.ToDouble(bytes, 0)

    End Function

    ''' <summary>
    ''' Adds a short to charaters array
    ''' </summary>
    ''' <param name="num">short value</param>
    ''' <param name="chars">characters array</param>
    ''' <param name="index">characters array start index to read</param>
    ''' <param name="big">true if avaliable bytes are in big endian architecture</param>
    ''' <returns>character array</returns>
    ''' <remarks></remarks>
    Public Function PutShort(ByVal num As Short, ByVal chars() As Char, ByVal index As Integer, ByVal big As Boolean) As Char()

        Dim aBytes() As Byte = System.BitConverter.GetBytes(num)
        If big Then
            System.Array.Reverse(aBytes)
        End If

        ' Writes into the caller's array in place and returns the same array. There must be room
        ' from index on.
        System.Text.Encoding.Default.GetChars(aBytes).CopyTo(chars, index)

        Return chars

    End Function

    ''' <summary>
    ''' Adds an integer to charaters array
    ''' </summary>
    ''' <param name="num">integer value</param>
    ''' <param name="chars">characters array</param>
    ''' <param name="index">characters array start index to read</param>
    ''' <param name="big">true if avaliable bytes are in big endian architecture</param>
    ''' <returns>character array</returns>
    ''' <remarks></remarks>
    Public Function PutInteger(ByVal num As Integer, ByVal chars() As Char, ByVal index As Integer, ByVal big As Boolean) As Char()

        Dim aBytes() As Byte = System.BitConverter.GetBytes(num)
        If big Then
            System.Array.Reverse(aBytes)
        End If

        System.Text.Encoding.Default.GetChars(aBytes).CopyTo(chars, index)

        Return chars

    End Function

    ''' <summary>
    ''' Adds a double to charaters array
    ''' </summary>
    ''' <param name="num">double value</param>
    ''' <param name="chars">characters array</param>
    ''' <param name="index">characters array start index to read</param>
    ''' <param name="big">true if avaliable bytes are in big endian architecture</param>
    ''' <returns>character array</returns>
    ''' <remarks></remarks>
    Public Function PutDouble(ByVal num As Double, ByVal chars() As Char, ByVal index As Integer, ByVal big As Boolean) As Char()

        Dim aBytes() As Byte = System.BitConverter.GetBytes(num)
        If big Then
            System.Array.Reverse(aBytes)
        End If

        System.Text.Encoding.Default.GetChars(aBytes).CopyTo(chars, index)

        Return chars

    End Function

#End Region

#Region "conversion"

#Region "rgb to color"

    ''' <summary>
    ''' Converts Rgbvalues into a Color
    ''' </summary>
    ''' <param name="rgbValues">array di 3 valori rgb (R(0),G(1),B(2))</param>
    ''' <returns>Converted Color</returns>
    ''' <remarks></remarks>
    Public Function RgbToColor(ByVal rgbValues() As Byte) As Color

        ' Alpha is always 255. Elements past index 2 are ignored.
        RgbToColor = Color.FromArgb(CInt(rgbValues(0)), CInt(rgbValues(1)), CInt(rgbValues(2)))

    End Function

    ''' <summary>
    ''' Returns Rgbvalues from Color
    ''' </summary>
    ''' <param name="col">source Color</param>
    ''' <returns>Rgbvalues array</returns>
    ''' <remarks></remarks>
    Public Function ColorToRgb(ByVal col As Color) As Byte()

        Dim ColorRgb(2) As Byte

        ColorRgb(0) = col.R
        ColorRgb(1) = col.G
        ColorRgb(2) = col.B

        Return ColorRgb

    End Function

#End Region

    ''' <summary>
    ''' convert gpx xml style font into standard font
    ''' </summary>
    ''' <param name="lGpxStyleFont">gpx font style</param>
    ''' <returns>standard font</returns>
    ''' <remarks></remarks>
    Public Function GpxStyleToFont(ByVal lGpxStyleFont As XsdGpxStyle.fontType) As Font
        Dim lGenericFontFamily As System.Drawing.Text.GenericFontFamilies

        ' Size is taken in millimetres and converted to points (pt = mm·72/25.4), so 3.5 mm gives
        ' about 9.92 pt. Bold and Italic are distinct bits, so Xor combines them like Or.
        If Not IsNothing(lGpxStyleFont.family.face) AndAlso lGpxStyleFont.family.face <> "" Then
            ' set family face
            GpxStyleToFont = New Font(lGpxStyleFont.family.face,
                        CSng((lGpxStyleFont.size * 72) / 25.4),
                        CType(CInt(IIf(lGpxStyleFont.weight = XsdGpxStyle.weightType.bold, FontStyle.Bold, FontStyle.Regular)) Xor
                        CInt(IIf(lGpxStyleFont.style = XsdGpxStyle.styleType.italic, FontStyle.Italic, FontStyle.Regular)), FontStyle))
        Else
            ' set generic family face
            lGenericFontFamily = New System.Drawing.Text.GenericFontFamilies

            ' New GenericFontFamilies is 0, which is Serif, so an unmatched generic family falls
            ' back to Serif.
            Select Case lGpxStyleFont.family.generic
                Case XsdGpxStyle.genericFontFamilyType.monospace
                    lGenericFontFamily = System.Drawing.Text.GenericFontFamilies.Monospace
                Case XsdGpxStyle.genericFontFamilyType.sans_serif
                    lGenericFontFamily = System.Drawing.Text.GenericFontFamilies.SansSerif
                Case XsdGpxStyle.genericFontFamilyType.serif
                    lGenericFontFamily = System.Drawing.Text.GenericFontFamilies.Serif
            End Select

            GpxStyleToFont = New Font(New FontFamily(lGenericFontFamily),
                        CSng((lGpxStyleFont.size * 72) / 25.4),
                        CType(CInt(IIf(lGpxStyleFont.weight = XsdGpxStyle.weightType.bold, FontStyle.Bold, FontStyle.Regular)) Xor
                        CInt(IIf(lGpxStyleFont.style = XsdGpxStyle.styleType.italic, FontStyle.Italic, FontStyle.Regular)), FontStyle))

        End If

        Return GpxStyleToFont

    End Function

    ''' <summary>
    ''' convert standard font into gpx xml style font
    ''' </summary>
    ''' <param name="lFont">font</param>
    ''' <returns>gpx font style</returns>
    ''' <remarks></remarks>
    Public Function FontToGpxStyle(ByVal lFont As Font) As XsdGpxStyle.fontType

        FontToGpxStyle = New XsdGpxStyle.fontType

        FontToGpxStyle.family.face = lFont.Name
        ' The generic family is always written as sans_serif, whatever the font.
        FontToGpxStyle.family.generic = XsdGpxStyle.genericFontFamilyType.sans_serif
        ' Assumes Font.Size is in points, the default unit of the Font constructor used above.
        FontToGpxStyle.size = CDec(lFont.Size * 25.4 / 72)
        FontToGpxStyle.weight = CType(IIf((lFont.Style And FontStyle.Bold) <> 0, XsdGpxStyle.weightType.bold, XsdGpxStyle.weightType.normal), XsdGpxStyle.weightType)
        FontToGpxStyle.style = CType(IIf((lFont.Style And FontStyle.Italic) <> 0, XsdGpxStyle.styleType.italic, XsdGpxStyle.styleType.normal), XsdGpxStyle.styleType)

    End Function


#End Region

#Region "string functions"

    ''' <summary>
    ''' extract a maximum length trimmed substring
    ''' </summary>
    ''' <param name="lString">string to truncate</param>
    ''' <param name="lMaxLen">max string length</param>
    ''' <returns>truncated and trimmed string</returns>
    ''' <remarks></remarks>
    Public Function TruncateTrim(ByVal lString As String, ByVal lMaxLen As Integer) As String

        ' Nothing also compares equal to "" in VB, so both return "". Trimming after the cut can
        ' leave fewer than lMaxLen characters. A negative lMaxLen throws.
        If lString = "" Then Return ""
        Return lString.Substring(0, Math.Min(lString.Length, lMaxLen)).Trim

    End Function

    ''' <summary>
    ''' pad string with trailing spaces up to a minimum length
    ''' </summary>
    ''' <param name="lString">string to pad</param>
    ''' <param name="lMinLen">min string length</param>
    ''' <returns>padded string</returns>
    ''' <remarks></remarks>
    Public Function LeftString(ByVal lString As String, ByVal lMinLen As Integer) As String

        ' Longer strings are returned uncut. "ab" with 5 gives "ab   ". Nothing throws here.
        If lString.Length >= lMinLen Then Return lString
        Return lString & New [String](" "c, lMinLen - lString.Length)

    End Function

    ''' <summary>
    ''' pad string with leading spaces up to a minimum length
    ''' </summary>
    ''' <param name="lString">string to pad</param>
    ''' <param name="lMinLen">min string length</param>
    ''' <returns>padded string</returns>
    ''' <remarks></remarks>
    Public Function RightString(ByVal lString As String, ByVal lMinLen As Integer) As String

        If lString.Length >= lMinLen Then Return lString
        Return New [String]( _
                        " "c, lMinLen _
                             - lString.Length) & lString
    End Function

#End Region

#Region "key functions"

    ''' <summary>
    ''' generate random key
    ''' </summary>
    ''' <param name="name">string to truncate</param>
    ''' <param name="nameMaxLen">max string length</param>
    ''' <returns>random key</returns>
    ''' <remarks></remarks>
    Public Function GetNewName(ByVal name As String, ByVal nameMaxLen As Integer) As String

        ' random key generator
        Dim rkg As New RandomKeyGenerator

        ' Set generation options:
        rkg.KeyLetters = "abcdefghijklmnopqrstuvwxyz"
        rkg.KeyNumbers = "0123456789"

        ' Specify that the key must contain only
        ' uppercase letters and numbers 
        rkg.OnlyCapitals = True

        GetNewName = name

        ' A name longer than the limit is only cut, with no random part. A name exactly at the
        ' limit takes the other branch.
        If GetNewName.Length > nameMaxLen Then
            GetNewName = Mid(GetNewName, 1, nameMaxLen)
        Else
            Dim lSubStr As String, lSubStrLen As Integer

            ' Keeps at most half the limit. CInt rounds half to even, so a limit of 5 keeps 2 and
            ' a limit of 7 keeps 4. KeyChars is set to the room left after the kept prefix.
            lSubStrLen = Math.Min(GetNewName.Length, CInt(nameMaxLen / 2))
            lSubStr = Mid(GetNewName, 1, lSubStrLen)
            rkg.KeyChars = nameMaxLen - lSubStrLen

            GetNewName = lSubStr & rkg.Generate()

        End If

    End Function

#End Region

#Region "return objects from xsd"

    ''' <summary>
    ''' Return selected ProjectionPresets from ProjectionPresets collection
    ''' </summary>
    ''' <param name="projectionPresets">ProjectionPresets collection</param>
    ''' <param name="name">ProjectionPresets name</param>
    ''' <returns>selected ProjectionPreset</returns>
    ''' <remarks></remarks>
    Public Function GetProjectionPreset(ByVal projectionPresets As XsdProjectionPresets.projectionPresets, ByVal name As String) As XsdProjectionPresets.projectionPresetType

        ' Linear scan with an exact name match. The first match wins if names repeat, and Nothing
        ' is returned when none match.
        For i As Integer = 0 To projectionPresets.projectionPresetCollection.Count - 1
            If projectionPresets.projectionPresetCollection(i).name = name Then _
                Return projectionPresets.projectionPresetCollection(i)
        Next

        Return Nothing

    End Function

    ''' <summary>
    ''' Return selected Projection from Projection collection
    ''' </summary>
    ''' <param name="projections">Projection collection</param>
    ''' <param name="name">Projection name</param>
    ''' <returns>selected Projection</returns>
    ''' <remarks></remarks>
    Public Function GetProjection(ByVal projections As XsdProjections.projections, ByVal name As String) As XsdProjections.projectionType

        For i As Integer = 0 To projections.projectionCollection.Count - 1
            If projections.projectionCollection(i).name = name Then _
                Return projections.projectionCollection(i)
        Next

        Return Nothing

    End Function

    ''' <summary>
    ''' Return selected datum from datum collection
    ''' </summary>
    ''' <param name="datums">datum collection</param>
    ''' <param name="name">datum name</param>
    ''' <returns>selected datum</returns>
    ''' <remarks></remarks>
    Public Function GetDatum(ByVal datums As XsdDatums.datums, ByVal name As String) As XsdDatums.datumType

        For i As Integer = 0 To datums.datumCollection.Count - 1
            If datums.datumCollection(i).name = name Then _
                Return datums.datumCollection(i)
        Next

        Return Nothing

    End Function

    ''' <summary>
    ''' Return selected OziDatum from datum collection
    ''' </summary>
    ''' <param name="datumsOzi">OziDatum collection</param>
    ''' <param name="name">OziDatum name</param>
    ''' <returns>selected OziDatum</returns>
    ''' <remarks></remarks>
    Public Function GetDatumOzi(ByVal datumsOzi As XsdDatumsOzi.datumsOzi, ByVal name As String) As XsdDatumsOzi.datumOziType

        For i As Integer = 0 To datumsOzi.datumOziCollection.Count - 1
            If datumsOzi.datumOziCollection(i).name = name Then _
                Return datumsOzi.datumOziCollection(i)
        Next

        Return Nothing

    End Function

    ''' <summary>
    ''' Return selected ConversionUnit from ConversionUnit collection
    ''' </summary>
    ''' <param name="conversionUnits">ConversionUnits collection</param>
    ''' <param name="name">ConversionUnit name</param>
    ''' <returns>selected unit</returns>
    ''' <remarks></remarks>
    Public Function GetConversionUnit( _
                        ByVal conversionUnits As XsdConversionUnits.conversionUnits, _
                        ByVal name As String) As XsdConversionUnits.conversionUnitType

        For i As Integer = 0 To conversionUnits.conversionUnitCollection.Count - 1
            If conversionUnits.conversionUnitCollection(i).name = name Then _
                Return conversionUnits.conversionUnitCollection(i)
        Next

        Return Nothing

    End Function

    ''' <summary>
    ''' Return selected symbol from symbol collection
    ''' </summary>
    ''' <param name="symbols">symbols collection</param>
    ''' <param name="num">symbol number</param>
    ''' <returns>selected symbol</returns>
    ''' <remarks></remarks>
    Public Function GetSymbol(ByVal symbols As XsdSymbols.symbols, ByVal num As Integer) As XsdSymbols.symbolType

        For i As Integer = 0 To symbols.symbolCollection.Count - 1
            If symbols.symbolCollection(i).num = num Then _
                Return symbols.symbolCollection(i)
        Next

        Return Nothing

    End Function

    ''' <summary>
    ''' Return selected Symbol from Symbol collection
    ''' </summary>
    ''' <param name="symbols">symbol collection</param>
    ''' <param name="desc">symbol descriprion</param>
    ''' <returns>selected symbol</returns>
    ''' <remarks></remarks>
    Public Function GetSymbol(ByVal symbols As XsdSymbols.symbols, ByVal desc As String) As XsdSymbols.symbolType

        For i As Integer = 0 To symbols.symbolCollection.Count - 1
            If symbols.symbolCollection(i).desc = desc Then _
                Return symbols.symbolCollection(i)
        Next

        Return Nothing

    End Function

#End Region

End Module

End Namespace
