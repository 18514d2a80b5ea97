' Helpers over a toponym collection: one finds the index of the first selected entry, and the
' other picks the lowest positive whole number not yet used as a numeric name.
Imports Cartography.XsdToponyms
Namespace Cartography
	Public Module FunctionsTop

		Public Function GetSelectedToponymNum(ByVal toponym As toponyms) As SelectedToponym
			Dim SelectedToponym As New SelectedToponym

			For i As Integer = 0 To toponym.toponymCollection.Count - 1
				If toponym.toponymCollection.Item(i).selected = True Then
					SelectedToponym.iTop = i
					Exit For
				End If
			Next
			Return SelectedToponym
		End Function

		Public Function GetNewToponymNum(ByVal top As toponyms) As Integer
			Dim iCount As Integer
			Dim Names() As String = Nothing
			Dim iNewToponym As Integer
			Dim iName As Integer

			iCount = -1
			For i As Integer = 0 To top.toponymCollection.Count - 1
				' Negative names and names beyond the Integer range can never be a new number.
				If IsNumeric(top.toponymCollection.Item(i).name) AndAlso CDbl(top.toponymCollection.Item(i).name) >= 0 AndAlso CDbl(top.toponymCollection.Item(i).name) <= Integer.MaxValue Then
					iCount += 1
					ReDim Preserve Names(iCount)
					' Zero-padding to twenty digits makes the string sort below match numeric
					' order; CInt rounds fractional names.
					Names(iCount) = Format(CInt(top.toponymCollection.Item(i).name), "00000000000000000000")
				End If
			Next
			If IsNothing(Names) Then Return 1

			System.Array.Sort(Names)
			iNewToponym = 1
			' Walks the sorted numbers and moves past each consecutive one; the first number above
			' the candidate marks a gap, so names 1, 2, 4 give 3 and names 2, 3 give 1.
			For i As Integer = 0 To Names.Length - 1
				iName = CInt(Names(i))
				If iName > iNewToponym Then Exit For
				iNewToponym = iName + 1
			Next
			Return iNewToponym
		End Function

		Public Class SelectedToponym

			''' <summary>
			''' Stays -1 when no entry is selected.
			''' </summary>
			Public iTop As Integer = -1

		End Class

	End Module
End Namespace
