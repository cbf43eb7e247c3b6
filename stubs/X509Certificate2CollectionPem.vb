' Stand-in: X509Certificate2Collection.ImportFromPemFile came with .NET 5; the net48 framework
' that this program runs on (Mono) has no such member. This small replacement does its work.
Imports System.IO
Imports System.Runtime.CompilerServices
Imports System.Security.Cryptography.X509Certificates
Imports System.Text.RegularExpressions

Module X509Certificate2CollectionPem

    ''' <summary>
    ''' Adds the certificate of every "CERTIFICATE" block of the PEM file, in file order.
    ''' </summary>
    <Extension()>
    Public Sub ImportFromPemFile(ByVal certificates As X509Certificate2Collection, ByVal certPemFilePath As String)
        Dim pem As String = File.ReadAllText(certPemFilePath)
        For Each block As Match In Regex.Matches(pem, "-----BEGIN CERTIFICATE-----(.*?)-----END CERTIFICATE-----", RegexOptions.Singleline)
            certificates.Add(New X509Certificate2(Convert.FromBase64String(block.Groups(1).Value)))
        Next
    End Sub

End Module
