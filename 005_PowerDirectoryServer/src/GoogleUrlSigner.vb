Namespace SignUrl
    ''' <summary>
    ''' Signs a Google Maps web-service URL for a premier (client id) account: an HMAC-SHA1 of the
    ''' path and query with the URL-safe base64 key, appended as "&amp;signature=".
    ''' </summary>
    Public Class GoogleUrlSigner

        Public Shared Function Sign(ByVal url As String, ByVal keyString As String) As String
            ' without a key the URL goes out unsigned
            If keyString Is Nothing OrElse keyString.Trim.Length = 0 Then Return url
            Dim key As Byte() = Convert.FromBase64String(keyString.Trim.Replace("-", "+").Replace("_", "/"))
            Dim uri As New Uri(url)
            Dim pathAndQuery As String = uri.PathAndQuery
            Dim hash As Byte()
            Using hmac As New System.Security.Cryptography.HMACSHA1(key)
                hash = hmac.ComputeHash(System.Text.Encoding.ASCII.GetBytes(pathAndQuery))
            End Using
            Dim signature As String = Convert.ToBase64String(hash).Replace("+", "-").Replace("/", "_")
            Return uri.Scheme & "://" & uri.Host & pathAndQuery & "&signature=" & signature
        End Function

    End Class
End Namespace
