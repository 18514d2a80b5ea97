Namespace Cartography
    ''' <summary>
    ''' Generates a random key of KeyChars characters drawn from the letters of KeyLetters and the
    ''' digits of KeyNumbers; the letters are upper-cased when OnlyCapitals is set.
    ''' </summary>
    Public Class RandomKeyGenerator
        Private Shared ReadOnly Rnd As New Random

        Public KeyLetters As String = ""
        Public KeyNumbers As String = ""
        Public KeyChars As Integer
        Public OnlyCapitals As Boolean

        Public Function Generate() As String
            Dim letters As String = If(OnlyCapitals, KeyLetters.ToUpper, KeyLetters)
            Dim pool As String = letters & KeyNumbers
            Dim key As New System.Text.StringBuilder
            SyncLock Rnd
                For i As Integer = 1 To KeyChars
                    key.Append(pool(Rnd.Next(pool.Length)))
                Next
            End SyncLock
            Return key.ToString
        End Function
    End Class
End Namespace
