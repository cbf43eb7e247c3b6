Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates

Public Class cls_CertificateCreator

    ''' <summary>
    ''' Creates a self-signed certificate with a new 2048-bit RSA key for the given name, valid
    ''' from notBefore to notAfter.
    ''' </summary>
    Public Shared Function Certificate(ByVal subjectName As X500DistinguishedName, ByVal notBefore As Date, ByVal notAfter As Date) As X509Certificate2
        Dim request As New CertificateRequest(subjectName, RSA.Create(2048), HashAlgorithmName.SHA256, RSASignaturePadding.Pkcs1)
        Return request.CreateSelfSigned(notBefore, notAfter)
    End Function

End Class
