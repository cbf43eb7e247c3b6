Imports System
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.IO
Imports System.Text

Module RSAEncrypt
    Public Sub StartMe()
        Dim plainstring As String
        Dim encryptedstring As String
        Const outFile As String = "c:\test_encrypted_string.txt"

        plainstring = "account_name='Jane Sample'&account_number=123135235234&..."
        encryptedstring = encryptString(plainstring)
        Console.WriteLine("Plain String: " & plainstring)
        Console.WriteLine("Encryped String: " & encryptedstring)

        Dim msg2 As String
        msg2 = decryptString(encryptedstring)
        Console.WriteLine("Decrypted String: " & msg2)

        '  Output Encrypted String to file
        Using writer = New StreamWriter(outFile)
            writer.Write(encryptedstring)
        End Using

        Console.WriteLine("Press Any Key to Continue...")
        Console.ReadKey()
    End Sub

    ''' <summary>
    ''' ASCII turns non-ASCII characters into '?', so they do not survive the round trip. PKCS#1
    ''' v1.5 caps input at the key size in bytes minus 11, e.g. 245 bytes for 2048 bits.
    ''' </summary>
    Public Function encryptString(plainString As String) As String
        Dim cert As X509Certificate2 = New X509Certificate2("c:\certificate.pfx", "", X509KeyStorageFlags.Exportable)

        ' Get the RSA Crypt Service Provider that matches the public key of the certificate
        Dim RSACrypt As RSACryptoServiceProvider = CType(cert.PublicKey.Key, RSACryptoServiceProvider)
        ' Convert the string to be encrypted into a byte array 
        Dim buffer As Byte() = Encoding.ASCII.GetBytes(plainString)
        ' Encrypt the buffer (using PKCS#1 v1.5 padding).
        Dim encryptArray As Byte() = RSACrypt.Encrypt(buffer, False)
        ' A 2048-bit key gives 256 cipher bytes, 344 Base64 characters.
        Return Convert.ToBase64String(encryptArray)
    End Function

    Public Function decryptString(encryptedString As String) As String
        Dim cert As X509Certificate2 = New X509Certificate2("c:\certificate.pfx", "", X509KeyStorageFlags.Exportable)
        ' Get the RSA Crypt Service Provider that holds the private key of the certificate
        Dim RSACrypt As RSACryptoServiceProvider = CType(cert.PrivateKey, RSACryptoServiceProvider)
        ' Decrypt the buffer (using PKCS#1 v1.5 padding).
        Dim decryptArray As Byte() = Convert.FromBase64String(encryptedString)
        ' The padding flag must match encryptString's, or decryption fails.
        Dim plainArray As Byte() = RSACrypt.Decrypt(decryptArray, False)
        Return Encoding.ASCII.GetString(plainArray)
    End Function
End Module
