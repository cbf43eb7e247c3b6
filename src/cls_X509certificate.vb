Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates

Public Class cls_X509certificate

    ''' <summary>
    ''' True when the file holds one X.509 certificate, DER or Base64 encoded. Otherwise
    ''' errorMessage says what the file holds instead.
    ''' </summary>
    Public Function IsCertFile(ByVal certFilename As String, ByRef errorMessage As String) As Boolean
        ' A Base64 file carries its certificates between "CERTIFICATE" markers
        Dim certCollection As New X509Certificate2Collection
        certCollection.ImportFromPemFile(certFilename)
        If certCollection.Count > 1 Then
            errorMessage = "The certification file holds " & certCollection.Count & " certificates: " & certFilename
            Return False
        ElseIf certCollection.Count = 1 Then
            Return True
        End If

        Dim contentType As X509ContentType
        Try
            contentType = X509Certificate2.GetCertContentType(certFilename)
        Catch ex As CryptographicException
            contentType = X509ContentType.Unknown
        End Try
        If contentType = X509ContentType.Cert Then Return True

        errorMessage = "The certification file holds no single certificate (content type " & contentType.ToString() & "): " & certFilename
        Return False
    End Function

End Class
