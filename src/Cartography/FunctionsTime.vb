' Estimates travel time over a distance with a height change: a flat pace per kilometre is
' adjusted by a polynomial in slope percent and scaled by a slope factor, and bad input returns
' -1.
Namespace Cartography
	Public Class FunctionsTime

		Public Shared Function CalcTravelTime(ByVal flatSpeedKMH As Double, ByVal distanceM As Double, ByVal altitudeDiffM As Double) As Double

			Dim flatSpeedMIN As Double = 14.271

			If distanceM < 0 Then Return -1
			If distanceM = 0 Then Return 0

			' Speeds outside 2 to 10 km/h are rejected with -1, the same as negative distances.
			If flatSpeedKMH < 2 Or flatSpeedKMH > 10 Then Return -1

			' Pace in minutes per kilometre; for example, 5 km/h gives 12.
			flatSpeedMIN = 60 / flatSpeedKMH

			Dim gradePercent As Double
			' Slope in percent; for example, a 100 m climb over 1000 m gives 10. The zero-distance
			' return above keeps this from dividing by zero.
			gradePercent = 100 * (altitudeDiffM / distanceM)

			' Clamped to just inside ±40, so the polynomial is only evaluated within that band.
			If gradePercent >= 40 Then gradePercent = 39.9
			If gradePercent <= -40 Then gradePercent = -39.9

			' A multiplier that grows with steepness in either direction; for example, a 10% slope
			' gives 1.05.
			Dim addKoef As Double = Math.Abs(gradePercent) / 200 + 1

			Dim grade1 As Double = 0.36992 * gradePercent
			Dim grade2 As Double = 0.025922 * Math.Pow(gradePercent, 2)
			Dim grade3 As Double = -0.0014384 * Math.Pow(gradePercent, 3)
			Dim grade4 As Double = 0.000032105 * Math.Pow(gradePercent, 4)
			Dim grade5 As Double = 0.0000081542 * Math.Pow(gradePercent, 5)
			Dim grade6 As Double = -0.000000090261 * Math.Pow(gradePercent, 6)
			Dim grade7 As Double = -0.000000020757 * Math.Pow(gradePercent, 7)
			Dim grade8 As Double = 0.00000000010192 * Math.Pow(gradePercent, 8)
			Dim grade9 As Double = 0.000000000028588 * Math.Pow(gradePercent, 9)
			Dim grade10 As Double = -0.000000000000057466 * Math.Pow(gradePercent, 10)
			Dim grade11 As Double = -0.000000000000021842 * Math.Pow(gradePercent, 11)
			Dim grade12 As Double = 0.000000000000000015176 * Math.Pow(gradePercent, 12)
			Dim grade13 As Double = 0.0000000000000000086894 * Math.Pow(gradePercent, 13)
			Dim grade14 As Double = -0.0000000000000000000013584 * Math.Pow(gradePercent, 14)
			Dim grade15 As Double = -0.0000000000000000000014026 * Math.Pow(gradePercent, 15)

			Dim travelTimeMIN As Double = flatSpeedMIN + grade1 + grade2 + grade3 + grade4 + grade5 + grade6 + grade7 + grade8 + _
			grade9 + grade10 + grade11 + grade12 + grade13 + grade14 + grade15

			' Distance in kilometres times the adjusted pace times the factor; for example, 1000 m
			' at 5 km/h on the flat gives 1 * 12 * 1 = 12.
			Dim travelTimeHours As Double = distanceM * (travelTimeMIN / 1000) * addKoef

			Return travelTimeHours
		End Function

	End Class
End Namespace
