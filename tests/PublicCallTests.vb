Imports System.Security.Cryptography.X509Certificates
Imports Microsoft.Win32

''' <summary>
''' Calls the program's shared and public members directly, without the form, against real
''' certificate stores, the current user's registry and Console output.
''' </summary>
Public Class PublicCallTests

    ''' <summary>A system CA of LocalMachine Root, the only kind that a validOnly search keeps here.</summary>
    Private Const SystemCA As String = "ISRG Root X1"

    ''' <summary>
    ''' Swaps Console.Out for a StringWriter while action runs and restores the old writer in
    ''' Finally, so a throwing action does not leave output captured.
    ''' </summary>
    Private Shared Function Printed(action As Action) As String
        Dim output As New StringWriter
        Dim console = System.Console.Out
        System.Console.SetOut(output)
        Try
            action()
        Finally
            System.Console.SetOut(console)
        End Try
        Return output.ToString()
    End Function

    ''' <summary>Adds the certificate to a store that must exist already.</summary>
    Private Shared Sub AddCertificate(testStore As String, certificate As X509Certificate2)
        ' OpenExistingOnly makes the open fail when the store is missing, so a test must call
        ' CreateStore first.
        Using store As New X509Store(testStore, StoreLocation.CurrentUser)
            store.Open(OpenFlags.ReadWrite Or OpenFlags.OpenExistingOnly)
            store.Add(certificate)
        End Using
    End Sub

    Private Shared Function CertificateCount(testStore As String) As Integer
        Using store As New X509Store(testStore, StoreLocation.CurrentUser)
            store.Open(OpenFlags.ReadOnly)
            Return store.Certificates.Count
        End Using
    End Function

    <Fact>
    Sub CertificateStores_EnumerateCreateExportDelete()
        ' A GUID-named store and subkey keep each run separate. The temp file is the export
        ' target, read back as raw bytes.
        Dim testStore = "valleVo.Tests." & Guid.NewGuid().ToString("N")
        Dim exported = Path.GetTempFileName()
        Try
            ' EnumCertificates prints each certificate of the store to Console, and the system CA
            ' must be among the Subject lines.
            Assert.Contains("Subject: CN=" & SystemCA, Printed(Sub() frm_AnalyzeCertificate.EnumCertificates(StoreName.Root, StoreLocation.LocalMachine)))

            Assert.True(frm_AnalyzeCertificate.CreateStore(testStore, StoreLocation.CurrentUser))
            Assert.True(frm_AnalyzeCertificate.ExportCertificate(SystemCA, exported, StoreName.Root, StoreLocation.LocalMachine))
            Dim systemCertificate As New X509Certificate2(File.ReadAllBytes(exported))
            Assert.Contains("CN=" & SystemCA, systemCertificate.Subject)

            AddCertificate(testStore, systemCertificate)
            Assert.Contains("Thumbprint: " & systemCertificate.Thumbprint, Printed(Sub() frm_AnalyzeCertificate.EnumCertificates(testStore, StoreLocation.CurrentUser)))
            ' Exporting a subject that no certificate in the store has returns False.
            Assert.False(frm_AnalyzeCertificate.ExportCertificate("no such subject", exported, testStore, StoreLocation.CurrentUser))

            ' Deleting by subject and thumbprint: a thumbprint that does not match removes nothing
            ' and returns False, and the real thumbprint removes the single certificate.
            Assert.False(frm_AnalyzeCertificate.DeleteCertificate(SystemCA, "0000", testStore, StoreLocation.CurrentUser))
            Assert.Equal(1, CertificateCount(testStore))
            Assert.True(frm_AnalyzeCertificate.DeleteCertificate(SystemCA, systemCertificate.Thumbprint, testStore, StoreLocation.CurrentUser))
            Assert.Equal(0, CertificateCount(testStore))

            AddCertificate(testStore, systemCertificate)
            ' The overload without a thumbprint deletes by subject alone.
            Assert.True(frm_AnalyzeCertificate.DeleteCertificate(SystemCA, testStore, StoreLocation.CurrentUser))
            Assert.Equal(0, CertificateCount(testStore))
        Finally
            File.Delete(exported)
            ' The test store is kept as a folder under the user's application data. Deleting it in
            ' Finally removes the store even when the test fails partway.
            Dim storeFolder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), ".mono", "certs", testStore)
            If Directory.Exists(storeFolder) Then Directory.Delete(storeFolder, True)
        End Try
    End Sub

    <Fact>
    Sub SelfmadeClass_SaveDialogsReturnTheName_ReverserSortsDescending()
        Dim chosen = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".txt")
        Dim dialogs As New cls_SelfmadeClass
        ' Each modal save dialog is answered by its own timer, armed just before the call.
        AnswerFileDialog(chosen, "Save")
        Assert.Equal(chosen, dialogs.SaveFileName("Text (*.txt)|*.txt"))
        AnswerFileDialog(chosen, "Save")
        Assert.Equal(chosen, dialogs.PutFileName())

        Dim names = New String() {"a", "c", "B"}
        ' The comparer sorts in descending order and ignores case: "B" falls between "c" and "a",
        ' where an ordinal descending sort would put it last.
        Array.Sort(names, New cls_SelfmadeClass.myReverserClass())
        Assert.Equal(New String() {"c", "B", "a"}, names)
    End Sub

    <Fact>
    Sub Crypto_Base64RoundTrip_InvalidInput_PasswordMask()
        Dim crypto As New Crypto
        ' Non-ASCII text must survive the round trip. Invalid Base64 throws a plain Exception
        ' whose message starts with "Error in base64Decode".
        Assert.Equal("Grüße, 世界", crypto.base64Decode(crypto.base64Encode("Grüße, 世界")))
        Assert.StartsWith("Error in base64Decode", Assert.Throws(Of Exception)(Function() crypto.base64Decode("not base64!")).Message)

        Using box As New TextBox
            ' HidePasswdDialog(False) masks the box with 'w', and True sets the null char, which
            ' shows the text in the clear.
            crypto.HidePasswdDialog(False, box)
            Assert.Equal("w"c, box.PasswordChar)
            crypto.HidePasswdDialog(True, box)
            Assert.Equal(ControlChars.NullChar, box.PasswordChar)
        End Using
    End Sub

    <Fact>
    Sub UseCountCheck_PassesWithinLimits_ThenFails_ClockBackFails()
        Dim subkey = "Software\valleVo.Tests." & Guid.NewGuid().ToString("N")
        Dim check As New RegClass
        Try
            ' maxCount 2: the first start records 1, the checks at 1 and 2 pass, the one at 3 fails.
            Assert.True(check.CheckApplUseCount("HKEY_CURRENT_USER", subkey, 2, 20))
            Assert.True(check.CheckApplUseCount("HKEY_CURRENT_USER", subkey, 2, 20))
            Assert.True(check.CheckApplUseCount("HKEY_CURRENT_USER", subkey, 2, 20))
            Assert.False(check.CheckApplUseCount("HKEY_CURRENT_USER", subkey, 2, 20))

            ' Deleting the key starts the count over. Setting DateEnd one day ahead makes the
            ' stored date later than now, and the next check fails.
            Registry.CurrentUser.DeleteSubKeyTree(subkey)
            Assert.True(check.CheckApplUseCount("HKEY_CURRENT_USER", subkey, 2, 20))
            Registry.SetValue("HKEY_CURRENT_USER\" & subkey, "DateEnd", Now.AddDays(1).ToString())
            Assert.False(check.CheckApplUseCount("HKEY_CURRENT_USER", subkey, 2, 20))
        Finally
            ' The False argument keeps DeleteSubKeyTree from throwing when the key is already
            ' gone.
            Registry.CurrentUser.DeleteSubKeyTree(subkey, False)
        End Try
    End Sub

End Class
