Imports System.Security.Cryptography.X509Certificates

''' <summary>
''' Reads the certificate of a .cer or .pfx file into the twelve lines of certificate data.
''' </summary>
Public Class CertInfo

    ''' <summary>
    ''' Fills message(0) to message(11) as the P7B/SPC branch of the main form does. A file that
    ''' can't be read leaves message as it was, so the caller decides what to show.
    ''' </summary>
    Public Shared Sub ReadCertFile(ByVal certFilename As String, ByVal certPassword As String, ByVal message() As String)
        Try
            Dim certResult As New X509Certificate2(certFilename, certPassword)
            message(0) = "Subject: " & certResult.Subject 'Complete Subject
            message(1) = "Issuer: " & certResult.Issuer
            message(2) = "Version: " & certResult.Version
            message(3) = "Valid Date: " & certResult.NotBefore
            message(4) = "Expiry Date: " & certResult.NotAfter
            message(5) = "Thumbprint: " & certResult.Thumbprint
            message(6) = "Serial Number: " & certResult.SerialNumber
            message(7) = "Friendly Name: " & certResult.PublicKey.Oid.FriendlyName
            message(8) = "Public Key Format: " & certResult.PublicKey.EncodedKeyValue.Format(True)
            message(9) = "Raw Data Length: " & certResult.RawData.Length
            message(10) = "Certificate to string: " & certResult.ToString(True)
            message(11) = "Certificate to XML String: " & certResult.PublicKey.Key.ToXmlString(False)
        Catch ex As Exception
            Log.Exception(ex, "ReadCertFile: {0}", certFilename)
        End Try
    End Sub

End Class
