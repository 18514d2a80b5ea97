Imports System.Net

Namespace HttpClient
    ''' <summary>
    ''' Plain HTTP GET of a page, directly or through an HTTP proxy.
    ''' </summary>
    Public Class HttpClient
        Private ReadOnly proxy As WebProxy

        Public Sub New(ByVal ProxyHost As String, ByVal ProxyPort As Integer, ByVal ProxyUserName As String, ByVal ProxyPassword As String)
            If Not String.IsNullOrEmpty(ProxyHost) Then
                proxy = New WebProxy(ProxyHost, ProxyPort)
                proxy.Credentials = New NetworkCredential(ProxyUserName, ProxyPassword)
            End If
        End Sub

        ''' <summary>
        ''' Returns the body text of the page at url; throws on any failure.
        ''' </summary>
        Public Function GetPageHtml(ByVal url As String) As String
            Dim request = CType(WebRequest.Create(url), HttpWebRequest)
            If proxy IsNot Nothing Then request.Proxy = proxy
            Using response = request.GetResponse(), reader As New IO.StreamReader(response.GetResponseStream(), Text.Encoding.UTF8)
                Return reader.ReadToEnd()
            End Using
        End Function
    End Class
End Namespace
