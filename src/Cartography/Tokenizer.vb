Namespace Cartography
    ''' <summary>
    ''' Splits a line into its whitespace-separated tokens, one at a time.
    ''' </summary>
    Public Class Tokenizer
        Private ReadOnly tokens As String()
        Private position As Integer

        Public Sub New(ByVal line As String)
            tokens = line.Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
        End Sub

        ''' <summary>
        ''' Returns the next token, or Nothing past the end of the line.
        ''' </summary>
        Public Function NextToken() As String
            If position >= tokens.Length Then Return Nothing
            position += 1
            Return tokens(position - 1)
        End Function
    End Class
End Namespace
