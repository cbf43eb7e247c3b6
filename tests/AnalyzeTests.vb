Imports System.Text.RegularExpressions

''' <summary>
''' Each test opens a new main form with ShowMainForm, fills its boxes and presses
''' btnX509_Properties, mostly through Analyze, then checks the text dump in txtCertResult and the
''' nodes of treeView1. FormDriver turns off parallel test runs, so two forms or temp files never
''' overlap.
''' </summary>
Public Class AnalyzeTests

    ''' <summary>The twelve lines of certificate data, in the order the form lists them.</summary>
    Private ReadOnly CertificateLines As String() = {"Subject: ", "Issuer: ", "Version: ", "Valid Date: ", "Expiry Date: ", "Thumbprint: ",
        "Serial Number: ", "Friendly Name: ", "Public Key Format: ", "Raw Data Length: ", "Certificate to string: ", "Certificate to XML String: <RSAKeyValue>"}

    ''' <summary>
    ''' Checks that treeView1 has exactly one top node, "Certificate List", and returns it. Single
    ''' throws on zero or several top nodes, so every caller also checks that the list root survives
    ''' each new analysis, even one that finds no certificate.
    ''' </summary>
    Private Shared Function CertificateNodes(form As frm_AnalyzeCertificate) As TreeNode
        Dim tree = Find(Of TreeView)(form, "treeView1")
        Assert.Equal("Certificate List", tree.Nodes.Cast(Of TreeNode)().Single().Text)
        Return tree.Nodes(0)
    End Function

    ''' <summary>
    ''' Copies a data file to a GUID-named temp file with the given extension, so a keystore or PEM
    ''' chain can be handed to the form under a .cer name. The caller must delete the copy.
    ''' </summary>
    Private Shared Function CopyAs(dataName As String, extension As String) As String
        Dim copy = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & extension)
        File.Copy(DataFile(dataName), copy)
        Return copy
    End Function

    ''' <summary>
    ''' The DER and Base64 encodings of one certificate must give the same banner, header and
    ''' subject. The tree node shows only the CN part of the subject "CN=leaf.example, OU=Analyzer,
    ''' ...".
    ''' </summary>
    <Fact>
    Sub Cer_DerAndBase64_ShowBannerTextAndTree()
        Using form = ShowMainForm()
            For Each certFile In {"leaf_der.cer", "leaf_base64.cer"}
                Dim dump = Analyze(form, DataFile(certFile))
                Assert.StartsWith("#####", dump)
                Assert.Contains("#      Certificate number = 1 ", dump)
                Assert.Contains("CN=leaf.example, OU=Analyzer, O=valleVo Tests", dump)
                Assert.Equal("CN=leaf.example", CertificateNodes(form).Nodes.Cast(Of TreeNode)().Single().Text)
            Next
        End Using
    End Sub

    <Fact>
    Sub Cer_NotOneCertificate_ShowsOnlyTheReason()
        Using form = ShowMainForm()
            ' A keystore under a .cer name must fail on its content type (Pfx), and a
            ' three-certificate PEM under a .cer name must fail on its count. These are the two
            ' failure messages that IsCertFile writes.
            Dim keystore = CopyAs("keystore_blank.p12", ".cer")
            Dim threeCertificates = CopyAs("chain.pem", ".cer")
            Try
                Dim dump = Analyze(form, keystore)
                Assert.Contains("no single certificate (content type Pfx)", dump)
                ' On rejection the dump holds only the reason: no certificate header and no nodes
                ' at all, not even the "Certificate List" root.
                Assert.DoesNotContain("Certificate number", dump)
                Assert.Empty(Find(Of TreeView)(form, "treeView1").Nodes)

                Assert.Contains("holds 3 certificates", Analyze(form, threeCertificates))
            Finally
                ' The Finally block removes both temp copies even when an assertion fails.
                File.Delete(keystore)
                File.Delete(threeCertificates)
            End Try
        End Using
    End Sub

    <Fact>
    Sub Pfx_WithPassword_ShowsCertificate_WrongPasswordShowsError()
        Using form = ShowMainForm()
            Dim dump = Analyze(form, DataFile("leaf.pfx"), "secret")
            Assert.Contains("#      Certificate number = 1 ", dump)
            Assert.Contains("CN=leaf.example, OU=Analyzer, O=valleVo Tests", dump)
            Assert.Equal("CN=leaf.example", CertificateNodes(form).Nodes(0).Text)

            ' With a wrong password the dump starts with an exception "Message   : " line instead
            ' of the banner.
            Assert.StartsWith("Message   : ", Analyze(form, DataFile("leaf.pfx"), "wrong"))
        End Using
    End Sub

    <Fact>
    Sub P12_ChangeitAndBlankPresets_SignAndShowTwelveLines()
        Using form = ShowMainForm()
            ' Each keystore is paired with the preset that sets its password. rdoPasswd2 puts
            ' "changeit" in the password box; rdoPasswd1 puts "<NO PASSWORD>", which must open the
            ' blank keystore.
            For Each keystore In {New With {.File = "keystore_changeit.p12", .Preset = "rdoPasswd2"}, New With {.File = "keystore_blank.p12", .Preset = "rdoPasswd1"}}
                Find(Of TextBox)(form, "txtCertFileName").Text = DataFile(keystore.File)
                Find(Of RadioButton)(form, keystore.Preset).Checked = True
                Find(Of Button)(form, "btnX509_Properties").PerformClick()

                ' The dump is read directly instead of through Analyze, because Analyze would
                ' overwrite the password that the preset just set.
                Dim dump = Find(Of TextBox)(form, "txtCertResult").Text
                Assert.Contains("#      Keystore certificate: tomcat ", dump)
                ' position carries over from one search to the next, so the twelve lines must
                ' appear in CertificateLines order, each at the start of a line. A missing or
                ' out-of-order line gives -1 and fails with that line as the message.
                Dim position = 0
                For Each line In CertificateLines
                    position = dump.IndexOf(vbNewLine & line, position, StringComparison.Ordinal)
                    Assert.True(position > 0, line)
                Next
                Assert.Equal("CN=leaf.example", CertificateNodes(form).Nodes(0).Text)
            Next

            ' A wrong keystore password still gives a non-empty dump (the error), but no keystore
            ' header, and the tree is emptied completely.
            Dim wrong = Analyze(form, DataFile("keystore_changeit.p12"), "wrong")
            Assert.NotEmpty(wrong)
            Assert.DoesNotContain("Keystore certificate", wrong)
            Assert.Empty(Find(Of TreeView)(form, "treeView1").Nodes)
        End Using
    End Sub

    <Fact>
    Sub Pem_ListsEachCertificate_TreeNestsUnderIssuerAtAnyDepth()
        Using form = ShowMainForm()
            Dim dump = Analyze(form, DataFile("chain.pem"))
            ' chain.pem holds three certificates. Each gets its own header with the default name
            ' "tomcat" and its own Raw Data Length line, and the dump keeps file order: root
            ' before server.
            Assert.Equal(3, Regex.Matches(dump, "#      Keystore certificate: tomcat ").Count)
            Assert.Equal(3, Regex.Matches(dump, "\nRaw Data Length: ").Count)
            Assert.True(dump.IndexOf("Subject: CN=valleVo Test Root CA") < dump.IndexOf("Subject: CN=server.example"))

            ' Nodes nest by issuer: root under the list, intermediate under root, server under
            ' intermediate, with exactly one node at each level.
            Dim rootNode = CertificateNodes(form).Nodes.Cast(Of TreeNode)().Single()
            Assert.Equal("CN=valleVo Test Root CA", rootNode.Text)
            Dim intermediateNode = rootNode.Nodes.Cast(Of TreeNode)().Single()
            Assert.Equal("CN=valleVo Test Intermediate CA", intermediateNode.Text)
            Assert.Equal("CN=server.example", intermediateNode.Nodes.Cast(Of TreeNode)().Single().Text)

            Dim withoutRoot = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".pem")
            Dim leafFirst = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".pem")
            Dim noCertificate = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".pem")
            Dim chain = File.ReadAllText(DataFile("chain.pem"))
            ' The search for "-----BEGIN" starts at index 1, so it passes over a marker at the
            ' very start and cuts off the first block, leaving only intermediate and server.
            File.WriteAllText(withoutRoot, chain.Substring(chain.IndexOf("-----BEGIN", 1)))
            ' leafFirst writes the three blocks in reverse order, so each issuer comes after the
            ' certificate it signed. The pattern only matches blocks that end with a "\n".
            File.WriteAllText(leafFirst, String.Concat(Regex.Matches(chain, "-----BEGIN CERTIFICATE-----[^-]+-----END CERTIFICATE-----\n").Cast(Of Match)().Select(Function(m) m.Value).Reverse()))
            File.WriteAllText(noCertificate, "no certificate here")
            Try
                Analyze(form, withoutRoot)
                ' Without the root in the file, the intermediate becomes a top node under the list
                ' and the server still nests under it.
                intermediateNode = CertificateNodes(form).Nodes.Cast(Of TreeNode)().Single()
                Assert.Equal("CN=valleVo Test Intermediate CA", intermediateNode.Text)
                Assert.Equal("CN=server.example", intermediateNode.Nodes.Cast(Of TreeNode)().Single().Text)
                ' The Subject view holds only this file's certificates.
                Find(Of RadioButton)(form, "rdoCertDetailsSubject").Checked = True
                Assert.DoesNotContain("valleVo Test Root CA", Find(Of TextBox)(form, "txtCertResult2").Text)

                ' Issuers that come later in the file: each certificate still gets a node.
                Analyze(form, leafFirst)
                ' The reversed file gives three top-level nodes, so a node is not moved under an
                ' issuer that is read after it.
                Assert.Equal(3, CertificateNodes(form).Nodes.Count)

                ' A PEM without any certificate block gives an empty dump and an empty list root,
                ' so nothing from the previous analysis remains.
                Assert.Equal("", Analyze(form, noCertificate))
                Assert.Empty(CertificateNodes(form).Nodes)
            Finally
                File.Delete(withoutRoot)
                File.Delete(leafFirst)
                File.Delete(noCertificate)
            End Try
        End Using
    End Sub

    <Fact>
    Sub OtherExtension_IsUnsupported_EmptyFilenameDoesNothing()
        Using form = ShowMainForm()
            ' The usage help shown at start is the dump before any analysis. An empty file name
            ' leaves it unchanged.
            Dim usageHelp = Find(Of TextBox)(form, "txtCertResult").Text
            Assert.Equal(usageHelp, Analyze(form, ""))
            ' A .txt path yields the single unsupported-file message with the path appended, and
            ' nothing else.
            Assert.Equal("The certification file is unsupported: /certs/readme.txt", Analyze(form, "/certs/readme.txt"))
        End Using
    End Sub

    <Fact>
    Sub DumpView_SubjectIssuerAll_WordWrapTogglesBoth()
        Using form = ShowMainForm()
            Analyze(form, DataFile("leaf_der.cer"))
            Dim view = Find(Of TextBox)(form, "txtCertResult2")
            ' The Subject and Issuer views show txtCertResult2 with the name split into labelled
            ' fields. The Issuer view of the leaf must not mention the leaf's own CN, and All
            ' hides the box again.
            Find(Of RadioButton)(form, "rdoCertDetailsSubject").Checked = True
            Assert.True(view.Visible)
            Assert.Contains("Common Name (CN=): leaf.example", view.Text)
            Find(Of RadioButton)(form, "rdoCertDetailsIssuer").Checked = True
            Assert.Contains("Common Name (CN=): valleVo Test CA", view.Text)
            Assert.DoesNotContain("leaf.example", view.Text)
            Find(Of RadioButton)(form, "rdoCertDetailsAll").Checked = True
            Assert.False(view.Visible)

            ' The one check box sets WordWrap on both dump boxes.
            Find(Of CheckBox)(form, "chkWordWrap").Checked = False
            Assert.False(Find(Of TextBox)(form, "txtCertResult").WordWrap)
            Assert.False(view.WordWrap)
        End Using
    End Sub

    <Fact>
    Sub TreeView_SelectedNodeFillsDetails_FromSubjectOrIssuer()
        Using form = ShowMainForm()
            Analyze(form, DataFile("leaf_der.cer"))
            Find(Of TabControl)(form, "TabControl1").SelectedIndex = 1
            Dim tree = Find(Of TreeView)(form, "treeView1")
            ' Selecting the leaf node fills the detail boxes from its subject by default, and
            ' txtParentName gets the parent node's text.
            tree.SelectedNode = tree.Nodes(0).Nodes(0)
            Assert.Equal("leaf.example", Find(Of TextBox)(form, "txtCN").Text)
            Assert.Equal("Analyzer", Find(Of TextBox)(form, "txtOU").Text)
            Assert.Equal("valleVo Tests", Find(Of TextBox)(form, "txtO").Text)
            Assert.Equal("Munich", Find(Of TextBox)(form, "txtL").Text)
            Assert.Equal("DE", Find(Of TextBox)(form, "txtC").Text)
            Assert.Equal("Certificate List", Find(Of TextBox)(form, "txtParentName").Text)

            ' rdoIssuer refills the boxes from the issuer name. A field that name lacks, here OU,
            ' shows "n/a".
            Find(Of RadioButton)(form, "rdoIssuer").Checked = True
            Assert.Equal("valleVo Test CA", Find(Of TextBox)(form, "txtCN").Text)
            Assert.Equal("n/a", Find(Of TextBox)(form, "txtOU").Text)

            ' The list root carries no certificate, so its fields show "n/a".
            tree.SelectedNode = tree.Nodes(0)
            Assert.Equal("n/a", Find(Of TextBox)(form, "txtCN").Text)
        End Using
    End Sub

End Class
