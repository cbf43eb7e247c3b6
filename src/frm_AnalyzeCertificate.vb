' Analyzes certificate files and the Windows certificate stores in a Windows Forms dialog. The
' analyze button picks a reader from the file extension and writes a property dump to
' txtCertResult. It also builds each certificate's labelled subject and issuer elements into the
' form fields Subject and Issuer, and fills a "Certificate List" tree with one node per
' certificate. Each node carries its data for later use: Text holds the subject CN, Name a CN
' against which issuer lookups through Nodes.Find are matched, Tag the subject DN and ToolTipText
' the issuer DN. Selecting a node, or switching the subject/issuer radio buttons, makes
' DisplayTreeViewDetails split the chosen DN back into one text box per attribute. The remaining
' buttons and shared helpers list, pick, export, delete or sign with certificates, and report to
' the console, message boxes or the result box.
Imports System.IO
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography.Pkcs
Imports System.Text

Public Class frm_AnalyzeCertificate
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Filled by the analyze button with one block per certificate: a number banner followed by the
    ''' subject's DN elements, one per line, with their labels spelled out by ReplaceIssuerLabel.
    ''' rdoCertDetailsSubject copies it into txtCertResult2. An unsupported extension leaves the
    ''' text of the previous run in place.
    ''' </summary>
    Dim Subject As String = String.Empty    ' Used for Subject RadioButton
    ''' <summary>
    ''' Built the same way as Subject, but from each certificate's issuer DN, and shown by
    ''' rdoCertDetailsIssuer.
    ''' </summary>
    Dim Issuer As String = String.Empty    ' Used for Issuer RadioButton
    Dim CurrentNode As TreeNode

    ''' <summary>
    ''' Writes usage help into the result box and sets the starting state of the dialog before it is
    ''' shown.
    ''' </summary>
    Private Sub frm_AnalyzeCertificate_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        txtCertResult.Text = "Supported certificate types:" & vbNewLine
        txtCertResult.Text += "==> View the whole certificate tree." & vbNewLine
        txtCertResult.Text += "    - DER Encoded Binary X.509 (.pem)" & vbNewLine
        txtCertResult.Text += "    - Base64 Encoded X.509 (.pem)" & vbNewLine
        txtCertResult.Text += "    - PKCS#7 / Cryptographic Message Syntax Standard (.p7b)" & vbNewLine
        txtCertResult.Text += "    - PKCS#7 / Software Publisher's Certificate (.spc)" & vbNewLine
        txtCertResult.Text += "    - P12 / Keystore (.p12)" & vbNewLine & vbNewLine
        txtCertResult.Text += "==> View the lowest certificate level only." & vbNewLine
        txtCertResult.Text += "    - DER Encoded Binary X.509 (.cer)" & vbNewLine
        txtCertResult.Text += "    - Base64 Encoded X.509 (.cer)" & vbNewLine
        txtCertResult.Text += "    - PKCS#12 / Personal Information Exchange (.pfx)" & vbNewLine & vbNewLine
        txtCertResult.Text += "Process flow:" & vbNewLine
        txtCertResult.Text += "1. Drag'n Drop the certificate file into the 'Filename' dialog field." & vbNewLine
        txtCertResult.Text += "   ==> The certificate type is determined by the file extension." & vbNewLine
        txtCertResult.Text += "2. Provide the certificate password if applicable." & vbNewLine
        txtCertResult.Text += "3. Start certificate analyzing." & vbNewLine
        txtCertResult.Text += "4. Check result in 'Dump View' and/or 'Tree View'" & vbNewLine & vbNewLine
        txtCertResult.Text += "Have fun!" & vbNewLine

        ' Assigning Checked raises the control's CheckedChanged handler when the value changes.
        ' This hides txtCertResult2, rdoPasswd1 puts the "<NO PASSWORD>" placeholder into the
        ' password box, and chkWordWrap turns word wrap on in both result boxes.
        rdoCertDetailsAll.Checked = True
        ' txtCertName supplies the text that the .P12 branch signs, and the banner text that the
        ' .P12 and .PEM branches print.
        txtCertName.Text = "tomcat" 'for keystore sample
        rdoPasswd1.Checked = True
        chkWordWrap.Checked = True   ' Set word wrap on

        ' Runs once here so that an empty file name shows its error icon as soon as the form
        ' opens.
        CheckDialogFields()

        If Not DevEnviron Then
        End If
    End Sub

    ''' <summary>
    ''' Analyzes the file named in txtCertFileName. The upper-cased extension selects one of five
    ''' branches. Each branch maps the "&lt;NO PASSWORD&gt;" placeholder to an empty password, reads
    ''' the certificates, writes their dump and the Subject and Issuer texts, and builds the tree
    ''' from four parallel arrays of CN values. Errors not caught inside a branch end in the outer
    ''' Catch, which replaces the result box with message, source and stack trace.
    ''' </summary>
    Private Sub btnX509_Properties_Click(sender As Object, e As EventArgs) Handles btnX509_Properties.Click
        Try
            ' With no file name, nothing is cleared or reset, so the previous result stays
            ' visible.
            If txtCertFileName.Text.Length = 0 Then Exit Sub

            ' Four parallel arrays with one slot per certificate: the subject CN element, the
            ' issuer CN element, and the subject and issuer DN from their CN element onward. They
            ' start with the single slot 0, which the one-certificate branches use. The
            ' multi-certificate branches grow them so that certificate n sits at index n and slot
            ' 0 stays Nothing.
            Dim Commonname(0) As String
            Dim Commonname_Issuer(0) As String
            Dim Commonname_full(0) As String
            ' The issuer DN from its "CN=" element onward becomes the tree node's tooltip.
            Dim Commonname_Issuer_full(0) As String

            Dim certResult As X509Certificate2
            Dim Subject_all As String = String.Empty
            Dim Issuer_all As String = String.Empty
            Dim CertificateComplete As String = String.Empty
            ' Counts the certificates read by the current branch and serves as the array index for
            ' the certificate being processed. As an Int16 it raises OverflowException past 32767,
            ' and the outer Catch reports that.
            Dim indx As Int16 = 0
            ' Only the .CER branch can set this to False; it then keeps rdoSubject from being
            ' checked at the end.
            Dim SubjectCreated As Boolean = True 'To show subject in property file
            Dim certFilename As String = txtCertFileName.Text
            Dim certPassword As String = txtCertPassword.Text

            ' Every path after this point, including both inner Catch blocks and the outer Catch,
            ' reaches a SetHourglass(False) call.
            Call SetHourglass(True)

            ' Twelve property lines, indexes 0 to 11, which the multi-certificate branches print
            ' in order. The .CER and .PFX branches hand the array to CertInfo.ReadCertFile and
            ' afterwards print only entry 10.
            Dim message(11) As String
            ' Holds the banner "Certificate number = n", or the keystore name, that heads each
            ' certificate's block in the result box and in Subject and Issuer. In the .CER branch
            ' it is also passed to IsCertFile and shown by itself when that check fails.
            Dim errorMessage As String = String.Empty

            ' Switching the details view back to all details hides txtCertResult2 through its
            ' handler whenever the value changes, so text from an earlier run is not on screen
            ' while this one is built.
            rdoCertDetailsAll.Checked = True
            treeView1.Nodes.Clear()

            ' Resets every detail box to "n/a". Together with the cleared tree, this means later
            ' Nodes.Find lookups only see nodes added by this run.
            Call ClearTreeView()

            ' ToUpper makes the match case-insensitive, so "cert.cer" and "CERT.CER" take the same
            ' branch. A file without an extension reaches the unsupported message.
            If Path.GetExtension(txtCertFileName.Text).ToUpper = ".CER" Then
                ' ************************************************
                ' *** Analyze a certificate with extension CER ***
                ' ************************************************

                ' Read CER file and create an X-certificate object
                If certPassword = "<NO PASSWORD>" Then certPassword = String.Empty
                ' The array is passed so the call can fill its entries; only message(10) is shown
                ' afterwards.
                CertInfo.ReadCertFile(certFilename, certPassword, message)

                ' Check if the file contains only 1 certificate
                Dim certFileCheck As New cls_X509certificate
                ' The Boolean result goes straight into SubjectCreated. True builds the dump and
                ' the tree below; False shows errorMessage alone and leaves the tree empty.
                SubjectCreated = certFileCheck.IsCertFile(certFilename, errorMessage)

                If SubjectCreated Then
                    errorMessage = "######################################################################" & vbNewLine
                    errorMessage += "#      Certificate number = 1                                        #" & vbNewLine
                    errorMessage += "######################################################################" & vbNewLine

                    ' The banner replaces the help text or any earlier result, and message(10) is
                    ' the only ReadCertFile output that reaches the screen.
                    txtCertResult.Text = errorMessage & message(10) & vbNewLine

                    'Collect & display information about certificate
                    Dim cerCertificate As X509Certificate = X509Certificate.CreateFromCertFile(certFilename)

                    ' X509Certificate.Subject returns the DN as comma-separated elements, which
                    ' the loop below walks one element at a time.
                    Subject_all = cerCertificate.Subject
                    CertificateComplete = String.Empty
                    ' Splits the DN at every comma, one element per line. Example: "CN=Leaf,
                    ' O=Org, C=DE" gives "CN=Leaf", "O=Org" and "C=DE". Commonname(0) becomes
                    ' "CN=Leaf" with its prefix kept, and Commonname_full(0) gets the DN from
                    ' "CN=" onward. A CN is only recognised at the start of an element, and
                    ' the last CN wins. Without any CN, both stay Nothing.
                    Do Until Len(Subject_all) = 0
                        ' Left returns the whole string when it is shorter than three characters,
                        ' so a short element simply fails the CN test. The And operator evaluates
                        ' both sides, and InStr and Left accept any string here.
                        If InStr(Subject_all, ",") > 0 And Microsoft.VisualBasic.Left(Subject_all, 3) = "CN=" Then
                            Commonname(0) = Microsoft.VisualBasic.Left(Subject_all, InStr(Subject_all, ",") - 1)
                            Commonname_full(0) = Subject_all
                        ElseIf Microsoft.VisualBasic.Left(Subject_all, 3) = "CN=" Then
                            Commonname(0) = Subject_all
                            Commonname_full(0) = Subject_all
                        End If

                        If InStr(Subject_all, ",") > 0 Then
                            CertificateComplete += Microsoft.VisualBasic.Left(Subject_all, InStr(Subject_all, ",") - 1) & vbNewLine
                            ' Mid starts just past the comma and Trim drops the space that follows
                            ' it, so the next element again begins with its attribute type and can
                            ' match "CN=". Example: "CN=Leaf, O=Org" leaves "O=Org" for the next
                            ' pass.
                            Subject_all = Mid(Subject_all, InStr(Subject_all, ",") + 1).Trim()
                        Else
                            ' In this branch the last element gets no trailing line break; the
                            ' multi-certificate branches add one.
                            CertificateComplete += Subject_all
                            Subject_all = String.Empty
                        End If
                    Loop
                    ' Assigned rather than appended because this branch reports exactly one
                    ' certificate. The text is the banner followed by labelled lines such as
                    ' "Common Name (CN=): Leaf".
                    Subject = errorMessage & ReplaceIssuerLabel(CertificateComplete)

                    ' The issuer DN is split the same way, recording its CN element and the
                    ' remainder from it in the issuer slots.
                    Issuer_all = cerCertificate.Issuer
                    CertificateComplete = String.Empty
                    Do Until Len(Issuer_all) = 0
                        If InStr(Issuer_all, ",") > 0 And Microsoft.VisualBasic.Left(Issuer_all, 3) = "CN=" Then
                            Commonname_Issuer(0) = Microsoft.VisualBasic.Left(Issuer_all, InStr(Issuer_all, ",") - 1)
                            Commonname_Issuer_full(0) = Issuer_all
                        ElseIf Microsoft.VisualBasic.Left(Issuer_all, 3) = "CN=" Then
                            Commonname_Issuer(0) = Issuer_all
                            Commonname_Issuer_full(0) = Issuer_all
                        End If

                        If InStr(Issuer_all, ",") > 0 Then
                            CertificateComplete += Microsoft.VisualBasic.Left(Issuer_all, InStr(Issuer_all, ",") - 1) & vbNewLine
                            Issuer_all = Mid(Issuer_all, InStr(Issuer_all, ",") + 1).Trim()
                        Else
                            CertificateComplete += Issuer_all
                            Issuer_all = String.Empty
                        End If
                    Loop
                    ' Issuer gets the same banner as Subject, so both detail views head the single
                    ' certificate identically.
                    Issuer = errorMessage & ReplaceIssuerLabel(CertificateComplete)

                    ' Adds the root node with both key and text "Certificate List". The tree was
                    ' just cleared, so the Find below returns this node as its only match.
                    treeView1.Nodes.Add("Certificate List", "Certificate List")
                    Dim nodesList() As TreeNode = Me.treeView1.Nodes.Find("Certificate List", True)

                    If nodesList.Length > 0 Then
                        'Für jedes Zertifikat wird ein Branch im Baum angelegt.
                        Dim newNode As TreeNode
                        newNode = New TreeNode
                        ' Here Name is the issuer CN while Text is the subject CN. Tag and
                        ' ToolTipText take the complete subject and issuer DN strings, which
                        ' DisplayTreeViewDetails later splits into the detail boxes.
                        newNode.Name = Commonname_Issuer(0)
                        newNode.ToolTipText = cerCertificate.Issuer
                        newNode.Text = Commonname(0)
                        newNode.Tag = cerCertificate.Subject
                        nodesList(0).Nodes.Add(newNode)
                    End If

                    ' These lines go to the console output only and do not change the form.
                    Console.WriteLine("Name: {0}", cerCertificate.GetName())
                    Console.WriteLine("Subject: {0}", cerCertificate.Subject) ' complete subject 
                    Console.WriteLine("Issuer: {0}", cerCertificate.Issuer) ' verifier of the certificate 
                    Console.WriteLine("Valid from: {0}", cerCertificate.GetEffectiveDateString())
                    Console.WriteLine("Valid until: {0}", cerCertificate.GetExpirationDateString())
                    Console.WriteLine("Serial number: {0}", cerCertificate.GetSerialNumberString())
                    Console.WriteLine("Signature Algorithm: {0}", cerCertificate.GetKeyAlgorithmParametersString())
                    Console.WriteLine("GetRawCertData: {0}", cerCertificate.GetRawCertData()) 'certificate in byte-format
                    Console.WriteLine("Public Key: {0}", cerCertificate.GetPublicKeyString())
                    Console.WriteLine("Raw Cert Data: {0}", cerCertificate.GetRawCertDataString())
                    Console.WriteLine("Format: {0}", cerCertificate.GetFormat()) ' typ of certificate
                Else

                    ' Only errorMessage is shown. The tree stays empty, and because SubjectCreated
                    ' is False the rdoSubject switch at the end is skipped.
                    txtCertResult.Text = errorMessage & vbNewLine
                End If


            ElseIf Path.GetExtension(txtCertFileName.Text).ToUpper = ".P7B" Or Path.GetExtension(txtCertFileName.Text).ToUpper = ".SPC" Then
                ' ****************************************************************
                ' *** Analyze a certificate with extension P7B or SPC          ***
                ' ****************************************************************
                If certPassword = "<NO PASSWORD>" Then certPassword = String.Empty
                ' Import on a PKCS#7 file adds every certificate it contains in file order, and
                ' that order drives both the numbering and the tree layout below.
                Dim certCollection As New X509Certificate2Collection
                certCollection.Import(certFilename, certPassword, X509KeyStorageFlags.PersistKeySet)
                ' Reset here because the loop appends each certificate's block with &= instead of
                ' assigning.
                Subject = String.Empty
                Issuer = String.Empty
                txtCertResult.Text = String.Empty
                ' Reuses the outer certResult variable as the loop variable.
                For Each certResult In certCollection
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
                    ' Oid.FriendlyName in message(7) names the public key algorithm, such as RSA.
                    ' ToXmlString(False) in message(11) exports only the public key parameters.
                    message(11) = "Certificate to XML String: " & certResult.PublicKey.Key.ToXmlString(False)


                    ' Incremented before use, so the first certificate is number 1 at index 1. In
                    ' this branch the banner number and the array index always match.
                    indx += 1S
                    errorMessage = "######################################################################" & vbNewLine
                    errorMessage += "#      Certificate number = " & indx.ToString() & "                                        #" & vbNewLine
                    errorMessage += "######################################################################" & vbNewLine

                    ' ReDim Preserve grows all four arrays to indx + 1 slots and keeps the earlier
                    ' entries. After the third certificate, each array has four slots, 0 to 3.
                    ReDim Preserve Commonname(indx), Commonname_Issuer(indx), Commonname_full(indx), Commonname_Issuer_full(indx) ' enlarge because of single change in array
                    txtCertResult.Text = txtCertResult.Text & errorMessage

                    'Following lines explains, what the certificate is able to do.
                    For i As Int16 = 0 To 11
                        ' Each of the twelve property lines goes out in index order, one per line.
                        txtCertResult.Text = txtCertResult.Text & message(i) & vbNewLine
                    Next
                    'It will be presented first the Subject-part of the certificate. Then the Issuer (= who signed the certificate).
                    Subject_all = certResult.Subject
                    CertificateComplete = String.Empty
                    ' Same split as in the .CER branch, but writing to slot indx. A certificate
                    ' whose subject has no CN element leaves Commonname(indx) as Nothing.
                    Do Until Len(Subject_all) = 0
                        If InStr(Subject_all, ",") > 0 And Microsoft.VisualBasic.Left(Subject_all, 3) = "CN=" Then
                            Commonname(indx) = Microsoft.VisualBasic.Left(Subject_all, InStr(Subject_all, ",") - 1)
                            Commonname_full(indx) = Subject_all
                        ElseIf Microsoft.VisualBasic.Left(Subject_all, 3) = "CN=" Then
                            Commonname(indx) = Subject_all
                            Commonname_full(indx) = Subject_all
                        End If

                        If InStr(Subject_all, ",") > 0 Then
                            CertificateComplete += Microsoft.VisualBasic.Left(Subject_all, InStr(Subject_all, ",") - 1) & vbNewLine
                            Subject_all = Mid(Subject_all, InStr(Subject_all, ",") + 1).Trim()
                        Else
                            ' Unlike the .CER branch, the final element ends with a line break, so
                            ' consecutive blocks in Subject stay apart.
                            CertificateComplete += Subject_all & vbNewLine
                            Subject_all = String.Empty
                        End If
                    Loop
                    ' Appends, so Subject grows by one block per certificate in collection order.
                    Subject &= errorMessage & ReplaceIssuerLabel(CertificateComplete) & vbNewLine

                    Issuer_all = certResult.Issuer
                    CertificateComplete = String.Empty
                    Do Until Len(Issuer_all) = 0
                        If InStr(Issuer_all, ",") > 0 And Microsoft.VisualBasic.Left(Issuer_all, 3) = "CN=" Then
                            Commonname_Issuer(indx) = Microsoft.VisualBasic.Left(Issuer_all, InStr(Issuer_all, ",") - 1)
                            Commonname_Issuer_full(indx) = Issuer_all
                        ElseIf Microsoft.VisualBasic.Left(Issuer_all, 3) = "CN=" Then
                            Commonname_Issuer(indx) = Issuer_all
                            Commonname_Issuer_full(indx) = Issuer_all
                        End If

                        If InStr(Issuer_all, ",") > 0 Then
                            CertificateComplete += Microsoft.VisualBasic.Left(Issuer_all, InStr(Issuer_all, ",") - 1) & vbNewLine
                            Issuer_all = Mid(Issuer_all, InStr(Issuer_all, ",") + 1).Trim()
                        Else
                            CertificateComplete += Issuer_all
                            Issuer_all = String.Empty
                        End If
                    Loop
                    ' Issuer grows in step with Subject, one block per certificate.
                    Issuer &= errorMessage & ReplaceIssuerLabel(CertificateComplete) & vbNewLine
                    'A blank line between groups of certificate data for better readibility.
                    txtCertResult.Text = txtCertResult.Text & vbNewLine
                    txtCertResult.Text = txtCertResult.Text & vbNewLine

                Next certResult

                'set the new node into the tree as a 'Certificate List'
                ' The tree is built only after every certificate has been read, in collection
                ' order.
                treeView1.Nodes.Add("Certificate List", "Certificate List")

                ' one sub folder for each certificate
                For i As Int16 = 1 To indx
                    ' Both CN values keep their "CN=" prefix. VB string equality treats Nothing as
                    ' an empty string, so a certificate with no CN in either subject or issuer
                    ' also counts as self-signed here.
                    Dim subjectName As String = Commonname(i)
                    Dim issuerName As String = Commonname_Issuer(i)

                    ' Example: a file with a self-issued "CN=Root" followed by "CN=Leaf" issued by
                    ' it. Pass 1 puts Root under "Certificate List" with Name "CN=Root". Pass 2
                    ' finds that Name and puts Leaf under Root. With Leaf first, Find has nothing
                    ' to match yet, so Leaf lands under "Certificate List" and Root goes beside
                    ' it.
                    If subjectName = issuerName Then
                        ' *** Self sign certificate ***
                        Dim nodesList As TreeNode() = treeView1.Nodes.Find("Certificate List", True)

                        If nodesList.Length > 0 Then
                            Dim newNode As TreeNode
                            newNode = New TreeNode
                            ' Name is the issuer CN, which in this case equals the subject CN, so
                            ' later certificates issued by this one find it by key.
                            newNode.Name = Commonname_Issuer(i)
                            newNode.ToolTipText = Commonname_Issuer_full(i)
                            newNode.Text = Commonname(i)
                            newNode.Tag = Commonname_full(i)
                            nodesList(0).Nodes.Add(newNode)
                        Else
                            ' Not found => skip node
                            Exit For
                        End If

                    Else
                        ' *** Issuer certificate ***
                        Dim nodesList As TreeNode() = treeView1.Nodes.Find(Commonname_Issuer(i), True)

                        ' The node goes under the first node, at any depth, whose Name equals this
                        ' certificate's issuer CN. Name holds a node's own subject CN. That
                        ' node must have been added earlier in this loop, so the order of
                        ' certificates in the file shapes the tree. Without one, the certificate
                        ' goes under "Certificate List".
                        If nodesList.Length > 0 Then
                            Dim newNode As TreeNode
                            newNode = New TreeNode
                            ' Name takes the subject CN so that certificates issued by this one
                            ' can find it in later passes.
                            newNode.Name = Commonname(i)
                            newNode.ToolTipText = Commonname_Issuer_full(i)
                            newNode.Text = Commonname(i)
                            newNode.Tag = Commonname_full(i)
                            nodesList(0).Nodes.Add(newNode)
                        ElseIf nodesList.Length = 0 Then
                            ' Fallback: the root is looked up again by its key, and the
                            ' certificate becomes a top-level entry of the list.
                            nodesList = treeView1.Nodes.Find("Certificate List", True)
                            Dim newNode As New TreeNode
                            newNode.Name = Commonname(i)
                            newNode.ToolTipText = Commonname_Issuer_full(i)
                            newNode.Text = Commonname(i)
                            newNode.Tag = Commonname_full(i)
                            nodesList(0).Nodes.Add(newNode)
                        End If
                    End If
                Next

            ElseIf Path.GetExtension(txtCertFileName.Text).ToUpper = ".PFX" Then
                ' *************************************************************
                ' *** Analyze a certificate with extension PFX              ***
                ' *************************************************************

                If certPassword = "<NO PASSWORD>" Then certPassword = String.Empty
                ' As in the .CER branch, the array is passed to ReadCertFile and only message(10)
                ' is printed.
                CertInfo.ReadCertFile(certFilename, certPassword, message)

                errorMessage = "######################################################################" & vbNewLine
                errorMessage += "#      Certificate number = 1                                        #" & vbNewLine
                errorMessage += "######################################################################" & vbNewLine
                txtCertResult.Text = errorMessage & message(10) & vbNewLine

                ' The constructor yields one certificate object from the file, so this branch
                ' shows at most one certificate and one tree node.
                certResult = New X509Certificate2(certFilename, certPassword, X509KeyStorageFlags.PersistKeySet)
                Subject_all = certResult.Subject
                CertificateComplete = String.Empty
                Do Until Len(Subject_all) = 0
                    If InStr(Subject_all, ",") > 0 And Microsoft.VisualBasic.Left(Subject_all, 3) = "CN=" Then
                        Commonname(0) = Microsoft.VisualBasic.Left(Subject_all, InStr(Subject_all, ",") - 1)
                        Commonname_full(0) = Subject_all
                    ElseIf Microsoft.VisualBasic.Left(Subject_all, 3) = "CN=" Then
                        Commonname(0) = Subject_all
                        Commonname_full(0) = Subject_all
                    End If

                    If InStr(Subject_all, ",") > 0 Then
                        CertificateComplete += Microsoft.VisualBasic.Left(Subject_all, InStr(Subject_all, ",") - 1) & vbNewLine
                        Subject_all = Mid(Subject_all, InStr(Subject_all, ",") + 1).Trim()
                    Else
                        CertificateComplete += Subject_all
                        Subject_all = String.Empty
                    End If
                Loop
                ' With a single certificate, Subject and Issuer are assigned, not appended.
                Subject = errorMessage & ReplaceIssuerLabel(CertificateComplete)

                Issuer_all = certResult.Issuer
                CertificateComplete = String.Empty
                Do Until Len(Issuer_all) = 0
                    If InStr(Issuer_all, ",") > 0 And Microsoft.VisualBasic.Left(Issuer_all, 3) = "CN=" Then
                        Commonname_Issuer(0) = Microsoft.VisualBasic.Left(Issuer_all, InStr(Issuer_all, ",") - 1)
                        Commonname_Issuer_full(0) = Issuer_all
                    ElseIf Microsoft.VisualBasic.Left(Issuer_all, 3) = "CN=" Then
                        Commonname_Issuer(0) = Issuer_all
                        Commonname_Issuer_full(0) = Issuer_all
                    End If

                    If InStr(Issuer_all, ",") > 0 Then
                        CertificateComplete += Microsoft.VisualBasic.Left(Issuer_all, InStr(Issuer_all, ",") - 1) & vbNewLine
                        Issuer_all = Mid(Issuer_all, InStr(Issuer_all, ",") + 1).Trim()
                    Else
                        CertificateComplete += Issuer_all
                        Issuer_all = String.Empty
                    End If
                Loop
                Issuer = errorMessage & ReplaceIssuerLabel(CertificateComplete)

                treeView1.Nodes.Add("Certificate List", "Certificate List")
                Dim nodesList() As TreeNode = Me.treeView1.Nodes.Find("Certificate List", True)
                If nodesList.Length > 0 Then
                    'To each certificate will an own Branch set into the treeview.
                    Dim newNode As TreeNode
                    newNode = New TreeNode
                    ' As in the .CER branch, Name is the issuer CN, and Tag and ToolTipText hold
                    ' the full subject and issuer DNs.
                    newNode.Name = Commonname_Issuer(0)
                    newNode.ToolTipText = certResult.Issuer
                    newNode.Text = Commonname(0)
                    newNode.Tag = certResult.Subject
                    nodesList(0).Nodes.Add(newNode)
                End If


            ElseIf Path.GetExtension(txtCertFileName.Text).ToUpper = ".P12" Then
                ' *************************************************************
                ' *** Analyze a certificate with extension P12            ***
                ' *************************************************************

                ' *** Get certificate details from keystore ***
                Dim certName As String = txtCertName.Text

                ' Errors stay inside this branch. The inner Catch shows the bare message, and
                ' control continues to the end of the handler.
                Try
                    If certPassword = "<NO PASSWORD>" Then certPassword = String.Empty

                    ' Loads the certificate with the entered password; a wrong password makes the
                    ' constructor throw into the inner Catch.
                    Dim cert As New X509Certificate2(certFilename, certPassword)

                    ' Pack the message
                    Dim msg As Byte() = Encoding.Default.GetBytes(certName)
                    ' The text from txtCertName becomes the content of a CMS signed message. The
                    ' SignedCms(ContentInfo) constructor keeps that content attached to the
                    ' message.
                    Dim contentInfo As New ContentInfo(msg)
                    Dim signedCms As New SignedCms(contentInfo)

                    ' Sign the message
                    Dim cmsSigner As New CmsSigner(cert)
                    ' EndCertOnly embeds only the signer certificate, not its chain, in the signed
                    ' message.
                    cmsSigner.IncludeOption = X509IncludeOption.EndCertOnly
                    ' ComputeSignature needs the certificate's private key. A file without a
                    ' usable key fails here and reaches the inner Catch before any details are
                    ' written.
                    signedCms.ComputeSignature(cmsSigner)

                    ' Encode the message
                    Dim msgEncoded As Byte() = signedCms.Encode()
                    Dim msgBase64 As String = Convert.ToBase64String(msgEncoded)

                    ' *** Get certificate details from the signer certificate ***
                    Subject = String.Empty
                    Issuer = String.Empty

                    txtCertResult.Text = String.Empty
                    ' cmsSigner.Certificate is the certificate given to the CmsSigner constructor,
                    ' so these details describe the certificate loaded from the file.
                    message(0) = "Subject: " & cmsSigner.Certificate.Subject
                    message(1) = "Issuer: " & cmsSigner.Certificate.Issuer
                    message(2) = "Version: " & cmsSigner.Certificate.Version
                    message(3) = "Valid Date: " & cmsSigner.Certificate.NotBefore
                    message(4) = "Expiry Date: " & cmsSigner.Certificate.NotAfter
                    message(5) = "Thumbprint: " & cmsSigner.Certificate.Thumbprint
                    message(6) = "Serial Number: " & cmsSigner.Certificate.SerialNumber
                    message(7) = "Friendly Name: " & cmsSigner.Certificate.PublicKey.Oid.FriendlyName
                    message(8) = "Public Key Format: " & cmsSigner.Certificate.PublicKey.EncodedKeyValue.Format(True)
                    message(9) = "Raw Data Length: " & cmsSigner.Certificate.RawData.Length
                    message(10) = "Certificate to string: " & cmsSigner.Certificate.ToString(True)
                    message(11) = "Certificate to XML String: " & cmsSigner.Certificate.PublicKey.Key.ToXmlString(False)

                    ' indx goes from 0 to 1 exactly once in this branch, so the arrays grow to two
                    ' slots and the tree loop below runs a single pass.
                    indx += 1S
                    errorMessage = "######################################################################" & vbNewLine
                    ' The banner shows the txtCertName text instead of a certificate number.
                    errorMessage += "#      Keystore certificate: " & certName & "                        #" & vbNewLine
                    errorMessage += "######################################################################" & vbNewLine

                    ReDim Preserve Commonname(indx), Commonname_Issuer(indx), Commonname_full(indx), Commonname_Issuer_full(indx) ' enlarge because of single change in array
                    txtCertResult.Text = txtCertResult.Text & errorMessage

                    ' The lines below explain what the certificate is able to do.
                    For i As Int16 = 0 To 11
                        txtCertResult.Text = txtCertResult.Text & message(i) & vbNewLine
                    Next
                    ' The subject part of the certificate is displayed first, then the issuer.
                    Subject_all = cmsSigner.Certificate.Subject
                    CertificateComplete = String.Empty
                    Do Until Len(Subject_all) = 0
                        If InStr(Subject_all, ",") > 0 And Microsoft.VisualBasic.Left(Subject_all, 3) = "CN=" Then
                            Commonname(indx) = Microsoft.VisualBasic.Left(Subject_all, InStr(Subject_all, ",") - 1)
                            Commonname_full(indx) = Subject_all
                        ElseIf Microsoft.VisualBasic.Left(Subject_all, 3) = "CN=" Then
                            Commonname(indx) = Subject_all
                            Commonname_full(indx) = Subject_all
                        End If

                        If InStr(Subject_all, ",") > 0 Then
                            CertificateComplete += Microsoft.VisualBasic.Left(Subject_all, InStr(Subject_all, ",") - 1) & vbNewLine
                            Subject_all = Mid(Subject_all, InStr(Subject_all, ",") + 1).Trim()
                        Else
                            CertificateComplete += Subject_all & vbNewLine
                            Subject_all = String.Empty
                        End If
                    Loop
                    Subject &= errorMessage & ReplaceIssuerLabel(CertificateComplete) & vbNewLine

                    Issuer_all = cmsSigner.Certificate.Issuer
                    CertificateComplete = String.Empty
                    Do Until Len(Issuer_all) = 0
                        If InStr(Issuer_all, ",") > 0 And Microsoft.VisualBasic.Left(Issuer_all, 3) = "CN=" Then
                            Commonname_Issuer(indx) = Microsoft.VisualBasic.Left(Issuer_all, InStr(Issuer_all, ",") - 1)
                            Commonname_Issuer_full(indx) = Issuer_all
                        ElseIf Microsoft.VisualBasic.Left(Issuer_all, 3) = "CN=" Then
                            Commonname_Issuer(indx) = Issuer_all
                            Commonname_Issuer_full(indx) = Issuer_all
                        End If

                        If InStr(Issuer_all, ",") > 0 Then
                            CertificateComplete += Microsoft.VisualBasic.Left(Issuer_all, InStr(Issuer_all, ",") - 1) & vbNewLine
                            Issuer_all = Mid(Issuer_all, InStr(Issuer_all, ",") + 1).Trim()
                        Else
                            CertificateComplete += Issuer_all
                            Issuer_all = String.Empty
                        End If
                    Loop
                    Issuer &= errorMessage & ReplaceIssuerLabel(CertificateComplete) & vbNewLine
                    ' Insert 2 blank lines between certificates for better readibility
                    txtCertResult.Text = txtCertResult.Text & vbNewLine
                    txtCertResult.Text = txtCertResult.Text & vbNewLine

                    'set the new node into the tree as a 'Certificate List'
                    treeView1.Nodes.Add("Certificate List", "Certificate List")

                    ' one sub folder for each certificate
                    For j As Int16 = 1 To indx
                        Dim subjectName As String = Commonname(j)
                        Dim issuerName As String = Commonname_Issuer(j)

                        ' Same tree rules as the .P7B branch, except that every node's Name is the
                        ' issuer CN. The fallback under "Certificate List" applies only when j is
                        ' 1, which is the only pass in this branch.
                        If subjectName = issuerName Then
                            ' *** Self sign certificate ***
                            Dim nodesList As TreeNode() = treeView1.Nodes.Find("Certificate List", True)

                            If nodesList.Length > 0 Then
                                Dim newNode As TreeNode
                                newNode = New TreeNode
                                newNode.Name = Commonname_Issuer(j)
                                newNode.ToolTipText = Commonname_Issuer_full(j)
                                newNode.Text = Commonname(j)
                                newNode.Tag = Commonname_full(j)
                                nodesList(0).Nodes.Add(newNode)
                            Else
                                ' not found => skip node
                                Exit For
                            End If

                        Else
                            ' *** Issuer certificate ***
                            Dim nodesList As TreeNode() = treeView1.Nodes.Find(Commonname_Issuer(j), True)

                            If nodesList.Length > 0 Then
                                Dim newNode As TreeNode
                                newNode = New TreeNode
                                newNode.Name = Commonname_Issuer(j)
                                newNode.ToolTipText = Commonname_Issuer_full(j)
                                newNode.Text = Commonname(j)
                                newNode.Tag = Commonname_full(j)
                                nodesList(0).Nodes.Add(newNode)
                            ElseIf nodesList.Length = 0 And j = 1 Then
                                nodesList = treeView1.Nodes.Find("Certificate List", True)
                                Dim newNode As New TreeNode
                                newNode.Name = Commonname_Issuer(j)
                                newNode.ToolTipText = Commonname_Issuer_full(j)
                                newNode.Text = Commonname(j)
                                newNode.Tag = Commonname_full(j)
                                nodesList(0).Nodes.Add(newNode)
                            End If
                        End If
                    Next


                Catch ex As Exception
                    ' Only the message reaches the result box, and the tree, already cleared, may
                    ' stay empty.
                    txtCertResult.Text = ex.Message
                End Try

            ElseIf Path.GetExtension(txtCertFileName.Text).ToUpper = ".PEM" Then
                ' *************************************************************
                ' *** Analyze a certificate with extension PEM            ***
                ' *************************************************************

                Dim certName As String = txtCertName.Text
                ' This branch ignores the password box; the PEM reader takes only the path.
                Dim certCollection As New X509Certificate2Collection

                Try
                    ' ImportFromPemFile adds every CERTIFICATE block found in the text file, in
                    ' file order.
                    certCollection.ImportFromPemFile(certFilename)

                    Subject = String.Empty
                    Issuer = String.Empty
                    txtCertResult.Text = String.Empty
                    For Each certResult In certCollection
                        message(0) = "Subject: " & certResult.Subject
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
                        ' message(11) is only assigned when GetRSAPrivateKey returns a key.
                        ' ToXmlString(False) then exports only that key's public parameters.
                        If Not IsNothing(RSACertificateExtensions.GetRSAPrivateKey(certResult)) Then message(11) = "Certificate to XML String: " & RSACertificateExtensions.GetRSAPrivateKey(certResult).ToXmlString(False)

                        indx += 1S ' indx from 0, 1...
                        errorMessage = "######################################################################" & vbNewLine
                        ' Every certificate's banner shows the same txtCertName text rather than a
                        ' running number.
                        errorMessage += "#      Keystore certificate: " & certName & "                        #" & vbNewLine
                        errorMessage += "######################################################################" & vbNewLine

                        ReDim Preserve Commonname(indx), Commonname_Issuer(indx), Commonname_full(indx), Commonname_Issuer_full(indx)
                        txtCertResult.Text = txtCertResult.Text & errorMessage

                        ' Following lines explains, what the certificate is able to do.
                        For i As Int16 = 0 To 11
                            txtCertResult.Text = txtCertResult.Text & message(i) & vbNewLine
                        Next

                        ' Anzeigen der Subjekt-Inhalte
                        Subject_all = certResult.Subject
                        CertificateComplete = String.Empty
                        Do Until Len(Subject_all) = 0
                            If InStr(Subject_all, ",") > 0 And Microsoft.VisualBasic.Left(Subject_all, 3) = "CN=" Then
                                Commonname(indx) = Microsoft.VisualBasic.Left(Subject_all, InStr(Subject_all, ",") - 1)
                                Commonname_full(indx) = Subject_all
                            ElseIf Microsoft.VisualBasic.Left(Subject_all, 3) = "CN=" Then
                                Commonname(indx) = Subject_all
                                Commonname_full(indx) = Subject_all
                            End If

                            If InStr(Subject_all, ",") > 0 Then
                                CertificateComplete += Microsoft.VisualBasic.Left(Subject_all, InStr(Subject_all, ",") - 1) & vbNewLine
                                Subject_all = Mid(Subject_all, InStr(Subject_all, ",") + 1).Trim()
                            Else
                                CertificateComplete += Subject_all & vbNewLine
                                Subject_all = String.Empty
                            End If
                        Loop
                        Subject &= errorMessage & ReplaceIssuerLabel(CertificateComplete) & vbNewLine

                        ' Anzeigen der Aussteller-Inhalte
                        Issuer_all = certResult.Issuer
                        CertificateComplete = String.Empty
                        Do Until Len(Issuer_all) = 0
                            If InStr(Issuer_all, ",") > 0 And Microsoft.VisualBasic.Left(Issuer_all, 3) = "CN=" Then
                                Commonname_Issuer(indx) = Microsoft.VisualBasic.Left(Issuer_all, InStr(Issuer_all, ",") - 1)
                                Commonname_Issuer_full(indx) = Issuer_all
                            ElseIf Microsoft.VisualBasic.Left(Issuer_all, 3) = "CN=" Then
                                Commonname_Issuer(indx) = Issuer_all
                                Commonname_Issuer_full(indx) = Issuer_all
                            End If

                            If InStr(Issuer_all, ",") > 0 Then
                                CertificateComplete += Microsoft.VisualBasic.Left(Issuer_all, InStr(Issuer_all, ",") - 1) & vbNewLine
                                Issuer_all = Mid(Issuer_all, InStr(Issuer_all, ",") + 1).Trim()
                            Else
                                CertificateComplete += Issuer_all
                                Issuer_all = String.Empty
                            End If
                        Loop
                        Issuer &= errorMessage & ReplaceIssuerLabel(CertificateComplete) & vbNewLine
                        ' 2 insert blank lines for better readibility
                        txtCertResult.Text = txtCertResult.Text & vbNewLine
                        txtCertResult.Text = txtCertResult.Text & vbNewLine

                    Next certResult

                    'set the new node into the tree as a 'Certificate List'
                    treeView1.Nodes.Add("Certificate List", "Certificate List")

                    ' one sub folder for each certificate
                    For i As Int16 = 1 To indx
                        Dim subjectName As String = Commonname(i)
                        Dim issuerName As String = Commonname_Issuer(i)

                        ' Tree rules are the same as in the .P7B branch. Self-signed certificates
                        ' go under the list; others go under the node whose Name is their issuer
                        ' CN, or under the list when no such node exists yet.
                        If subjectName = issuerName Then
                            ' *** Self sign certificate ***
                            Dim nodesList As TreeNode() = treeView1.Nodes.Find("Certificate List", True)

                            If nodesList.Length > 0 Then
                                Dim newNode As TreeNode
                                newNode = New TreeNode
                                newNode.Name = Commonname_Issuer(i)
                                newNode.ToolTipText = Commonname_Issuer_full(i)
                                newNode.Text = Commonname(i)
                                newNode.Tag = Commonname_full(i)
                                nodesList(0).Nodes.Add(newNode)
                            Else
                                ' not found => skip node
                                Exit For
                            End If

                        Else
                            ' *** Issuer certificate ***
                            Dim nodesList As TreeNode() = treeView1.Nodes.Find(Commonname_Issuer(i), True)

                            If nodesList.Length > 0 Then
                                Dim newNode As TreeNode
                                newNode = New TreeNode
                                newNode.Name = Commonname(i)
                                newNode.ToolTipText = Commonname_Issuer_full(i)
                                newNode.Text = Commonname(i)
                                newNode.Tag = Commonname_full(i)
                                nodesList(0).Nodes.Add(newNode)
                            ElseIf nodesList.Length = 0 Then
                                nodesList = treeView1.Nodes.Find("Certificate List", True)
                                Dim newNode As New TreeNode
                                newNode.Name = Commonname(i)
                                newNode.ToolTipText = Commonname_Issuer_full(i)
                                newNode.Text = Commonname(i)
                                newNode.Tag = Commonname_full(i)
                                nodesList(0).Nodes.Add(newNode)
                            End If
                        End If
                    Next


                Catch ex As Exception
                    txtCertResult.Text = ex.Message
                End Try
            Else
                ' An unknown extension leaves the tree empty and Subject and Issuer unchanged.
                ' SubjectCreated is still True, so rdoSubject is checked below.
                txtCertResult.Text = "The certification file is unsupported: " & txtCertFileName.Text
            End If

            ' Checking rdoSubject raises its CheckedChanged only if it was not already checked.
            ' That handler re-runs DisplayTreeViewDetails for whatever node is selected at that
            ' moment.
            If SubjectCreated Then rdoSubject.Checked = True ' show message in property user-form
            Call SetHourglass(False)

        Catch ex As Exception
            ' Replaces the whole result box, so any partial dump from the failing branch is lost.
            txtCertResult.Text = "Message   : " & ex.Message & vbNewLine
            txtCertResult.Text += "Source    : " & ex.Source & vbNewLine
            txtCertResult.Text += "StackTrace: " & ex.StackTrace & vbNewLine
            Call SetHourglass(False)
        End Try
    End Sub

    ''' <summary>
    ''' Resets all detail boxes to "n/a". DisplayTreeViewDetails calls this first, so an attribute
    ''' missing from the newly selected DN shows "n/a" instead of the previous node's value.
    ''' </summary>
    Public Sub ClearTreeView()
        txtSubject.Text = "n/a"
        txtIssuer.Text = "n/a"
        txtParentName.Text = "n/a"
        txtCN.Text = "n/a"
        txtDC.Text = "n/a"
        txtOU.Text = "n/a"
        txtO.Text = "n/a"
        txtSTREET.Text = "n/a"
        txtL.Text = "n/a"
        txtST.Text = "n/a"
        txtC.Text = "n/a"
        txtUID.Text = "n/a"
        txtE.Text = "n/a"
    End Sub

    ''' <summary>
    ''' Ensures the tree holds a path whose node texts follow NodesListArray from Pointer on. It
    ''' reuses nodes with equal Text, creates the rest, and recurses one level per element. At
    ''' Pointer 0 the search runs over the top-level nodes and CurrentNode is not used. Example with
    ''' {"1", "2", "2", "3"} on an empty tree: root "1", child "2", grandchild "2", then "3" below
    ''' it. A second call with the same array adds nothing.
    ''' </summary>
    Private Sub Search_and_Add(ByVal CurrentNode As System.Windows.Forms.TreeNode, ByVal NodesListArray() As String, ByVal Pointer As Integer)
        '---*** Wenn das Ende des Arrays erreicht ist, wollen wir nicht mehr weitersuchen
        If Pointer >= NodesListArray.Length() Then Exit Sub

        '---*** Nullten Durchgang behandeln, da sind wir direkt an der Wurzel...
        Dim TextFound As Integer = 0
        Dim FoundIndex As Integer = 0
        Dim iLoop As Integer

        ' When several top-level nodes share the wanted text, the loop keeps the last match.
        If Pointer = 0 Then
            '---*** Suchen, ob ein Knoten schon exisitert
            For iLoop = 0 To treeView1.Nodes.Count - 1
                If treeView1.Nodes.Item(iLoop).Text = NodesListArray(Pointer) Then
                    TextFound = 1
                    FoundIndex = iLoop
                End If
            Next

            '---*** Wurzelknoten gefunden, also Iteration weiterführen, ansonsten neuen anlegen und mit Iteration weitermachen
            If TextFound = 1 Then
                Search_and_Add(treeView1.Nodes.Item(FoundIndex), NodesListArray, Pointer + 1)
            Else
                ' TreeNodeCollection.Add returns the index of the new node, which is then used to
                ' fetch it for the next level.
                FoundIndex = treeView1.Nodes.Add(New TreeNode(NodesListArray(Pointer)))
                ' Continues with the root node just added.
                Search_and_Add(treeView1.Nodes.Item(FoundIndex), NodesListArray, Pointer + 1)
            End If
        Else
            '---*** Für die Unterknoten ist es leichter begrenzt auf die Anzahl der Unterknoten, die der Treeview auch kennt
            Dim NeedNewNodeAtPointer As Integer = 1
            ' The flag drops to 0 when any child already carries the wanted text.
            For i As Integer = 0 To CurrentNode.Nodes.Count - 1
                If CurrentNode.Nodes.Item(i).Text = NodesListArray(Pointer) Then NeedNewNodeAtPointer = 0
            Next

            '---*** Falls noch kein Knoten dieses Namens existiert, einen anlegen
            If NeedNewNodeAtPointer = 1 Then
                CurrentNode.Nodes.Add(New TreeNode(NodesListArray(Pointer)))
            End If

            '---*** Mit den nun vorhandenen Knoten weitermachen
            For i As Integer = 0 To CurrentNode.Nodes.Count - 1
                ' Every child with the wanted text is followed, so duplicates at one level each
                ' receive the rest of the path.
                If CurrentNode.Nodes.Item(i).Text = NodesListArray(Pointer) Then
                    Search_and_Add(CurrentNode.Nodes.Item(i), NodesListArray, Pointer + 1)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Puts the dropped path into the box and re-checks the field. Setting Text also raises
    ''' TextChanged, which runs the same check.
    ''' </summary>
    Private Sub txtCertFileName_DragDrop(sender As Object, e As DragEventArgs) Handles txtCertFileName.DragDrop
        PlaceFilename(e, CType(sender, TextBox))
        CheckDialogFields()
    End Sub

    Private Sub txtCertFileName_DragEnter(sender As Object, e As DragEventArgs) Handles txtCertFileName.DragEnter
        ' Allows only file drops; for other data Effect stays None and the box refuses the drop.
        ControlEffects(e)
    End Sub

    Private Sub txtCertFileName_Leave(sender As Object, e As EventArgs) Handles txtCertFileName.Leave
        CheckDialogFields()
    End Sub

    Private Sub txtCertPassword_TextChanged(sender As Object, e As EventArgs) Handles txtCertPassword.TextChanged
        ' Clears any error icon on the password box as soon as its text changes.
        ErrorProvider1.SetError(txtCertPassword, "")
    End Sub

    Public Sub ControlEffects(e As DragEventArgs)
        ' System.Windows.Forms.DragEventArgs
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        End If
    End Sub

    Public Sub PlaceFilename(e As DragEventArgs, ByVal txt As TextBox)
        ' Places the first dropped file name into the given text box.
        Dim PathFilename() As String = CType(e.Data.GetData(DataFormats.FileDrop), String())

        ' When several files are dropped, only the first path is used. The cast expects FileDrop
        ' data, the only kind ControlEffects accepts.
        txt.Text = PathFilename(0)
    End Sub

    Private Sub picAbout_Click(sender As Object, e As EventArgs) Handles picAbout.Click
        Dim frmAbout As New frmAboutBox
        frmAbout.Show()
    End Sub

    Private Sub picAbout_MouseHover(sender As Object, e As EventArgs) Handles picAbout.MouseHover
        ' The image appears while the pointer rests on the picture box and is removed when the
        ' pointer leaves.
        picAbout.Image = My.Resources.Letter_Pi_20
    End Sub

    Private Sub picAbout_MouseLeave(sender As Object, e As EventArgs) Handles picAbout.MouseLeave
        picAbout.Image = Nothing
    End Sub

    Private Sub btnLoadCertFile_Click(sender As Object, e As EventArgs) Handles btnLoadCertFile.Click
        Dim strFilename As String = String.Empty ' Will retrive an filename 
        Dim cls_getFilename As New cls_SelfmadeClass

        ' Filter entries alternate description and pattern, separated by "|". The .cer and .pem
        ' patterns share the first two entries.
        strFilename = cls_getFilename.GetFileName("DER Encoded Binary X.509 (*.cer, *.pem)|*.cer; *.pem|Base64 Encoded X.509 (*.cer, *.pem)|*.cer; *.pem|PKCS#7 / Cryptographic Message Syntax Standard (*.p7b)|*.p7b|PKCS#7 / Software Publisher's Certificate (*.spc)|*.spc|PKCS#12 / Personal Information Exchange (*.pfx)|*.pfx|Keystore file (*.p12)|*.p12|All files (*.*)|*.*")

        ' An empty result, or one beginning with "*", is ignored, so the box keeps its previous
        ' text. Assigning a name raises TextChanged and with it CheckDialogFields.
        If Len(strFilename) > 0 And Microsoft.VisualBasic.Left(strFilename, 1) <> "*" Then
            txtCertFileName.Text = strFilename
        End If
    End Sub

    ''' <summary>
    ''' Runs the empty-name check on every edit, so the error icon follows the box content.
    ''' </summary>
    Private Sub txtCertFileName_TextChanged(sender As Object, e As EventArgs) Handles txtCertFileName.TextChanged
        CheckDialogFields()
    End Sub

    ''' <summary>
    ''' Writes one certificate's main properties to the console, followed by a blank line.
    ''' FriendlyName is empty for certificates that have none set.
    ''' </summary>
    Public Shared Sub PrintCertificateInfo(ByVal certificate As X509Certificate2)
        Console.WriteLine("Name: {0}", certificate.FriendlyName)
        Console.WriteLine("Issuer: {0}", certificate.IssuerName.Name)
        Console.WriteLine("Subject: {0}", certificate.SubjectName.Name)
        Console.WriteLine("Version: {0}", certificate.Version)
        Console.WriteLine("Valid from: {0}", certificate.NotBefore)
        Console.WriteLine("Valid until: {0}", certificate.NotAfter)
        Console.WriteLine("Serial number: {0}", certificate.SerialNumber)
        Console.WriteLine("Signature Algorithm: {0}", certificate.SignatureAlgorithm.FriendlyName)
        Console.WriteLine("Thumbprint: {0}", certificate.Thumbprint)
        Console.WriteLine()
    End Sub

    ''' <summary>
    ''' Opens the store read-only and prints each certificate through PrintCertificateInfo. Any
    ''' error is printed instead of raised, and Finally closes the store even when Open failed.
    ''' </summary>
    Public Shared Sub EnumCertificates(ByVal name As StoreName, ByVal location As StoreLocation)
        Dim store As New X509Store(name, location)
        Try
            store.Open(OpenFlags.ReadOnly)
            For Each certificate As X509Certificate2 In store.Certificates
                PrintCertificateInfo(certificate)
            Next
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        Finally
            store.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Same as the overload above, but the store is named by a string, which can also address
    ''' stores outside the StoreName enumeration.
    ''' </summary>
    Public Shared Sub EnumCertificates(ByVal name As String, ByVal location As StoreLocation)
        Dim store As New X509Store(name, location)
        Try
            store.Open(OpenFlags.ReadOnly)
            For Each certificate As X509Certificate2 In store.Certificates
                PrintCertificateInfo(certificate)
            Next
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        Finally
            store.Close()
        End Try

    End Sub

    ' Create a certificate store
    Public Shared Function CreateStore(ByVal name As String, ByVal location As StoreLocation) As Boolean
        ' Opening with ReadWrite and without OpenExistingOnly creates the store when it does not
        ' exist, so True means the store exists afterwards. Errors are printed and give False.
        Dim bResult As Boolean = False
        Dim store As New X509Store(name, location)
        Try
            store.Open(OpenFlags.ReadWrite)
            bResult = True
            store.Close()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try
        Return bResult
    End Function

    ' Export a certificate
    Public Shared Overloads Function ExportCertificate(ByVal certificateName As String, ByVal path As String, ByVal storeName As StoreName, ByVal location As StoreLocation) As Boolean
        ' Exports the first matching certificate as DER bytes (X509ContentType.Cert) into path.
        ' Open runs outside the Try, so a store that cannot be opened throws to the caller instead
        ' of returning False.
        Dim bResult As Boolean = False
        Dim store As New X509Store(storeName, location)
        store.Open(OpenFlags.ReadOnly)
        Try
            ' FindBySubjectName accepts part of the subject name. With validOnly True, only
            ' certificates that pass validation match, so an expired certificate is not found.
            Dim certs As X509Certificate2Collection = store.Certificates.Find(X509FindType.FindBySubjectName, certificateName, True)
            If certs IsNot Nothing AndAlso certs.Count > 0 Then
                Dim contents As Byte() = certs(0).Export(X509ContentType.Cert)
                ' The result is WriteFile's outcome, so a failed write also gives False.
                bResult = WriteFile(contents, path)

            End If
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        Finally
            store.Close()
        End Try
        Return bResult

    End Function

    ''' <summary>
    ''' String store-name version of the overload above, with the same matching and failure rules.
    ''' </summary>
    Public Shared Overloads Function ExportCertificate(ByVal certificateName As String, ByVal path As String, ByVal storeName As String, ByVal location As StoreLocation) As Boolean
        Dim bResult As Boolean = False
        Dim store As New X509Store(storeName, location)
        store.Open(OpenFlags.ReadOnly)
        Try
            Dim certs As X509Certificate2Collection = store.Certificates.Find(X509FindType.FindBySubjectName, certificateName, True)
            If certs IsNot Nothing AndAlso certs.Count > 0 Then
                Dim contents As Byte() = certs(0).Export(X509ContentType.Cert)
                bResult = WriteFile(contents, path)

            End If
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        Finally
            store.Close()
        End Try
        Return bResult

    End Function

    ''' <summary>
    ''' FileMode.Create overwrites an existing file. Errors are printed and give False.
    ''' </summary>
    Private Shared Function WriteFile(ByVal data As Byte(), ByVal filename As String) As Boolean
        Dim bResult As Boolean = False
        Try
            Dim fileStream As New FileStream(filename, FileMode.Create, FileAccess.Write)
            fileStream.Write(data, 0, data.Length)
            fileStream.Close()
            bResult = True
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try
        Return bResult

    End Function


    ' Delete one or more certificates
    Public Shared Overloads Function DeleteCertificate(ByVal certificateName As String, ByVal storeName As String, ByVal location As StoreLocation) As Boolean
        ' Removes every valid certificate whose subject name matches certificateName, and returns
        ' True when at least one matched. Certificates that fail validation are kept because
        ' validOnly is True.
        Dim bResult As Boolean = False
        Dim store As New X509Store(storeName, location)
        Try
            store.Open(OpenFlags.ReadWrite)
            Dim certs As X509Certificate2Collection = store.Certificates.Find(X509FindType.FindBySubjectName, certificateName, True)
            If certs IsNot Nothing AndAlso certs.Count > 0 Then
                store.RemoveRange(certs)
                bResult = True
            End If
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        Finally
            store.Close()
        End Try
        Return bResult

    End Function

    ' Delete a certificate based on thumbprint
    Public Shared Overloads Function DeleteCertificate(ByVal certificateName As String, ByVal thumbprint As String, ByVal storeName As String, ByVal location As StoreLocation) As Boolean
        ' Narrows the subject-name matches to the first one with an equal thumbprint and removes
        ' only that certificate. Thumbprint returns uppercase hexadecimal and the comparison is
        ' plain string equality, so the argument has to be in that same form.
        Dim bResult As Boolean = False
        Dim store As New X509Store(storeName, location)
        Try
            store.Open(OpenFlags.ReadWrite)
            Dim certs As X509Certificate2Collection = store.Certificates.Find(X509FindType.FindBySubjectName, certificateName, True)
            If certs IsNot Nothing AndAlso certs.Count > 0 Then
                For Each cert As X509Certificate2 In certs
                    If cert.Thumbprint = thumbprint Then
                        store.Remove(cert)
                        bResult = True
                        Exit For
                    End If
                Next cert
            End If
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        Finally
            store.Close()
        End Try
        Return bResult
    End Function

    ''' <summary>
    ''' CheckedChanged also fires when a radio button is cleared, so each of these three handlers
    ''' runs on both checking and unchecking.
    ''' </summary>
    Private Sub rdoCertDetailsAll_CheckedChanged(sender As Object, e As EventArgs) Handles rdoCertDetailsAll.CheckedChanged
        ' Checked to show all details
        txtCertResult2.Visible = False
    End Sub

    ''' <summary>
    ''' The text is copied when the button changes. A later analysis appears here only after the
    ''' button is set again; the analyze button first switches back to all details.
    ''' </summary>
    Private Sub rdoCertDetailsSubject_CheckedChanged(sender As Object, e As EventArgs) Handles rdoCertDetailsSubject.CheckedChanged
        ' Checked to show only the SubjectDetails
        txtCertResult2.Text = Subject
        txtCertResult2.Visible = True
    End Sub

    Private Sub rdoCertDetailsIssuer_CheckedChanged(sender As Object, e As EventArgs) Handles rdoCertDetailsIssuer.CheckedChanged
        ' Checked to show only the IssuerDetails
        txtCertResult2.Text = Issuer
        txtCertResult2.Visible = True
    End Sub

    ' The short marking in the issuer part will be replaced to a full comment. 
    ' Before the issuer will be displayed. (certificate is more redable.)
    Function ReplaceIssuerLabel(ByVal IssuerLabel As String) As String
        ' Expands attribute types into readable labels. Replacements apply anywhere in the text,
        ' values included, and their order matters. Example: "CN=Leaf", a line break and "C=DE"
        ' become "Common Name (CN=): Leaf" and "Country (C=): DE".
        IssuerLabel = Replace(IssuerLabel, "DC=", "Domain Component (DC=): ")
        IssuerLabel = Replace(IssuerLabel, "CN=", "Common Name (CN=): ")
        IssuerLabel = Replace(IssuerLabel, "OU=", "Organizational Unit (OU=): ")
        IssuerLabel = Replace(IssuerLabel, "O=", "Organization (O=): ")
        IssuerLabel = Replace(IssuerLabel, "STREET=", "Street Address (STREET=): ")
        IssuerLabel = Replace(IssuerLabel, "L=", "Locality (L=): ")
        IssuerLabel = Replace(IssuerLabel, "ST=", "State or Province (ST=): ")
        ' A plain Replace would also hit the "C=" inside the "(DC=)" label written earlier; the
        ' lookbehind skips any "C=" preceded by "D".
        IssuerLabel = RegularExpressions.Regex.Replace(IssuerLabel, "(?<!D)C=", "Country (C=): ")
        IssuerLabel = Replace(IssuerLabel, "UID=", "User ID (UID=): ")
        IssuerLabel = Replace(IssuerLabel, "E=", "E-mail (E=): ")
        Return IssuerLabel
    End Function

    ''' <summary>
    ''' Lets the user pick currently valid certificates from the current user's Root store. It
    ''' prints details of each to the console and opens the system certificate dialog for it.
    ''' OpenExistingOnly makes Open throw when the store does not exist.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim store As New X509Store("root", StoreLocation.CurrentUser)

        '(open the root store for the current user and unveil all certificates in the store):
        store.Open(OpenFlags.OpenExistingOnly)

        Dim allcertificates = store.Certificates
        ' Only the currently valid certificates are offered
        Dim validcertificates = allcertificates.Find(X509FindType.FindByTimeValid, DateTime.Now, False)

        ' Allow the user to select certificates from the store.
        Dim SelectedCertificates = X509Certificate2UI.SelectFromCollection(validcertificates, "Test Certificate Select", "Select a certificate from the following list to get information on that certificate", X509SelectionFlag.MultiSelection)

        Console.WriteLine("Number of certificates: {0}{1}", SelectedCertificates.Count, Environment.NewLine)

        For Each cert As X509Certificate2 In SelectedCertificates
            Try
                Dim raw = cert.RawData
                Console.WriteLine("Content Type: {0}{1}", X509Certificate2.GetCertContentType(raw), Environment.NewLine)
                Console.WriteLine("Friendly Name: {0}{1}", cert.FriendlyName, Environment.NewLine)
                ' Verify builds and checks the chain, so it can print False for a certificate that
                ' passed the time filter.
                Console.WriteLine("Certificate Verified?: {0}{1}", cert.Verify(), Environment.NewLine)
                Console.WriteLine("Simple Name: {0}{1}", cert.GetNameInfo(X509NameType.SimpleName, True), Environment.NewLine)
                Console.WriteLine("Signature Algorithm: {0}{1}", cert.SignatureAlgorithm.FriendlyName, Environment.NewLine)
                Console.WriteLine("Public Key: {0}{1}", cert.PublicKey.Key.ToXmlString(False), Environment.NewLine)
                Console.WriteLine("Certificate Archived?: {0}{1}", cert.Archived, Environment.NewLine)
                Console.WriteLine("Length of Raw Data: {0}{1}", cert.RawData.Length, Environment.NewLine)
                X509Certificate2UI.DisplayCertificate(cert)
                ' Reset releases the certificate's resources once it has been shown. Only
                ' CryptographicException is caught per certificate, so other errors leave the
                ' handler.
                cert.Reset()
            Catch ex As CryptographicException
                Console.WriteLine("Information could not be written out for this certificate.")
            End Try
        Next
        store.Close()
    End Sub

    ''' <summary>
    ''' Probes each StoreName in each StoreLocation. OpenExistingOnly throws CryptographicException
    ''' for a store that does not exist, printed as "No". Existing stores print "Yes" with their
    ''' certificate count right-aligned to four characters.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        '['*'*********************************************************************************************************
        '['* The console application shows the following output: 
        '['* 
        '['* Exists Certs Name and Location
        '['* ------ ----- -------------------------
        '['* Yes      18  My, CurrentUser ' certificates in user set
        '['* No     AddressBook, CurrentUser
        '['* No     AuthRoot, CurrentUser
        '['* No     CertificateAuthority, CurrentUser
        '['* No     Disallowed, CurrentUser
        '['* No     Root, CurrentUser
        '['* No     TrustedPeople, CurrentUser
        '['* No     TrustedPublisher, CurrentUser
        '['* Yes      18  My, LocalMachine 'certificates in machine set
        '['* No     AddressBook, LocalMachine
        '['* No     AuthRoot, LocalMachine
        '['* No     CertificateAuthority, LocalMachine
        '['* No     Disallowed, LocalMachine
        '['* No     Root, LocalMachine
        '['* No     TrustedPeople, LocalMachine
        '['* No     TrustedPublisher, LocalMachine

        Console.WriteLine(vbNewLine & "Exists Certs Name and Location")
        Console.WriteLine("------ ----- -------------------------")

        Dim locations As StoreLocation() = CType(System.Enum.GetValues(GetType(StoreLocation)), StoreLocation())
        Dim location As StoreLocation

        For Each location In locations
            Dim names As StoreName() = CType(System.Enum.GetValues(GetType(StoreName)), StoreName())
            Dim name As StoreName

            For Each name In names
                Dim store = New X509Store(name, location)
                Try
                    store.Open(OpenFlags.OpenExistingOnly)
                    Console.WriteLine("Yes    {0,4}  {1}, {2}", store.Certificates.Count, store.Name, store.Location)
                Catch ex As CryptographicException
                    Console.WriteLine("No     {0}, {1}", store.Name, store.Location)
                End Try
            Next
            Console.WriteLine()
        Next
    End Sub

    ''' <summary>
    ''' Imports the named file with an empty password and prints the subject and issuer of each
    ''' certificate to the console. Errors are not caught in this handler.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Dim certFileName As String = txtCertFileName.Text
        Dim certPassword As String = ""

        ' Imports the certificate file without a password. 
        Dim certificateCollection = New X509Certificate2Collection()
        certificateCollection.Import(certFileName, certPassword, X509KeyStorageFlags.PersistKeySet)

        For Each certificate As X509Certificate2 In certificateCollection
            ' For each certificate in the collection, print out the Subject Name and Certificate Issuer. 
            Console.WriteLine("Subject is: '{0}'", certificate.Subject)
            Console.WriteLine("Issuer is:  '{0}'", certificate.Issuer)
        Next certificate
    End Sub

    ''' <summary>
    ''' Clears the placeholder on entry so typing starts in an empty box.
    ''' </summary>
    Private Sub txtCertPassword_Enter(sender As Object, e As EventArgs) Handles txtCertPassword.Enter
        If txtCertPassword.Text = "<NO PASSWORD>" Then txtCertPassword.Text = String.Empty
    End Sub

    ''' <summary>
    ''' An empty box gets the placeholder back on leaving. The analysis and Button8 turn that exact
    ''' text back into an empty password.
    ''' </summary>
    Private Sub txtCertPassword_LostFocus(sender As Object, e As EventArgs) Handles txtCertPassword.LostFocus
        If txtCertPassword.Text = String.Empty Then txtCertPassword.Text = "<NO PASSWORD>"
    End Sub

    ''' <summary>
    ''' Builds a three-level test branch whose node keys are full paths. It checks that Nodes.Find
    ''' with searchAllChildren True reaches the deepest node by its key (Name), not its text.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        ' Test code
        Dim node As TreeNode = treeView1.Nodes.Add("Nodes_1", "Nodes_1")
        node.Nodes.Add("Nodes_1\Nodes_1.1", "Nodes_1.1").Nodes.Add("Nodes_1\Nodes_1.1\Nodes_1.1.1", "Nodes_1.1.1")

        Dim nodesList As TreeNode() = treeView1.Nodes.Find("Nodes_1\Nodes_1.1\Nodes_1.1.1", True)

        If nodesList.Length > 0 Then
            MessageBox.Show("Found!")
        End If
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        ' At Pointer 0, Search_and_Add does not use the CurrentNode argument and searches the
        ' top-level nodes instead. Each click walks the path "1", "2", "2", "3" and adds only
        ' missing nodes.
        Call Search_and_Add(New Windows.Forms.TreeNode, New String() {"1", "2", "2", "3"}, 0)

    End Sub

    ''' <summary>
    ''' Walks every descendant of treeNode depth-first. Each node whose Text equals Issuer gets a
    ''' yellow background and a new child with Subject as its text. NodesFound ends False whenever
    ''' treeNode has at least one child. The recursion follows the add, so the new child is visited
    ''' as well.
    ''' </summary>
    Private Sub FindRecursive(treeNode As TreeNode, ByRef NodesFound As Boolean, Subject As String, Issuer As String)
        ' Vars
        Dim tnFound As TreeNode
        ' Loop through all nodes this nodes' children
        For Each tnFound In treeNode.Nodes
            If tnFound.Text = Issuer Then
                tnFound.BackColor = Color.Yellow
                tnFound.Nodes.Add(Subject)
            End If

            NodesFound = False
            FindRecursive(tnFound, NodesFound, Subject, Issuer)
        Next    ' tnFound
    End Sub

    ''' <summary>
    ''' Searches the whole subtree of tncoll depth-first, ignoring case. Matching nodes get blue
    ''' text and become the selected node, which raises AfterSelect and with it
    ''' DisplayTreeViewDetails; with several matches, the last one visited stays selected.
    ''' Non-matching nodes get the tree's background colour back.
    ''' </summary>
    Private Sub FindInTreeView(tncoll As TreeNodeCollection, strNode As String)
        ' Note: tncoll = treeview1.Nodes or tnParent.Nodes  
        Dim tn As TreeNode
        For Each tn In tncoll
            If tn.Text.ToLower() = strNode.ToLower() Then
                tn.ForeColor = Color.Blue
                tn.TreeView.SelectedNode = tn
            Else
                tn.BackColor = tn.TreeView.BackColor
            End If
            ' Recurse the tree. 
            FindInTreeView(tn.Nodes, strNode)
        Next
    End Sub

    Private Sub tvw_ItemDrag(sender As Object, e As System.Windows.Forms.ItemDragEventArgs)
        ' Starts a move drag that carries the node itself, which tvw_DragDrop reads back with
        ' GetData(GetType(TreeNode)).
        treeView1.DoDragDrop(e.Item, DragDropEffects.Move)
    End Sub

    Private Sub tvw_DragEnter(sender As Object, e As System.Windows.Forms.DragEventArgs)
        e.Effect = DragDropEffects.Move
    End Sub

    Private Sub tvw_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs)
        ' e.X and e.Y are screen coordinates; PointToClient converts them so that GetNodeAt finds
        ' the node under the pointer.
        Dim ptPoint As Point = CType(sender, TreeView).PointToClient(New Point(e.X, e.Y))
        Dim draggedNode As System.Windows.Forms.TreeNode = CType(e.Data.GetData(GetType(TreeNode)), TreeNode)
        Dim targetNode As TreeNode = CType(sender, TreeView).GetNodeAt(ptPoint)
        ' The dragged node is removed before the target's Index is read, so a shift from the
        ' removal is already counted. Example: children A, B, C. Dragging A onto C removes A, C's
        ' Index becomes 1, and A is inserted at 2, giving B, C, A.
        If draggedNode.Parent Is Nothing Then
            draggedNode.TreeView.Nodes.Remove(draggedNode)
        Else
            draggedNode.Parent.Nodes.Remove(draggedNode)
        End If

        ' The node is inserted as a sibling right after the target, at the target's level, never
        ' as its child.
        If targetNode.Parent Is Nothing Then
            targetNode.TreeView.Nodes.Insert(targetNode.Index + 1, draggedNode)
        Else
            targetNode.Parent.Nodes.Insert(targetNode.Index + 1, draggedNode)
        End If
    End Sub

    ''' <summary>
    ''' Selection changes and both detail radio buttons all refresh the detail boxes through
    ''' DisplayTreeViewDetails.
    ''' </summary>
    Private Sub treeView1_AfterSelect(sender As Object, e As System.Windows.Forms.TreeViewEventArgs) Handles treeView1.AfterSelect
        Call DisplayTreeViewDetails()
    End Sub

    Private Sub rdoSubject_CheckedChanged(sender As Object, e As EventArgs) Handles rdoSubject.CheckedChanged
        Call DisplayTreeViewDetails()
    End Sub

    Private Sub rdoIssuer_CheckedChanged(sender As Object, e As EventArgs) Handles rdoIssuer.CheckedChanged
        Call DisplayTreeViewDetails()
    End Sub

    ''' <summary>
    ''' Fills the detail boxes from the selected node. For any node except the root, the Subject,
    ''' Issuer, parent name and CN boxes take the node's Tag, ToolTipText, parent text and own text.
    ''' The DN to split comes from the Issuer box when rdoIssuer is checked, otherwise from the
    ''' Subject box.
    ''' </summary>
    Public Sub DisplayTreeViewDetails()
        Try
            ClearTreeView()
            Dim CertificateDetail As String
            ' With no selection, or with the root selected, the boxes keep "n/a" from
            ' ClearTreeView. Splitting "n/a" matches no attribute, so every field stays "n/a".
            If Not IsNothing(treeView1.SelectedNode) Then  ' Element must be selected
                If treeView1.SelectedNode.Text <> "Certificate List" Then ' Selection must be no construction element
                    txtSubject.Text = treeView1.SelectedNode.Tag.ToString
                    txtIssuer.Text = treeView1.SelectedNode.ToolTipText
                    ' A selected top-level node other than the root has no Parent. The resulting
                    ' exception ends the method in the empty Catch, with the fields filled so far.
                    txtParentName.Text = treeView1.SelectedNode.Parent.Text 'Parent
                    ' txtCN first gets the node text, which keeps the "CN=" prefix. The parse
                    ' below replaces it with the bare value when the DN has a CN element.
                    txtCN.Text = treeView1.SelectedNode.Text
                End If
            End If

            CertificateDetail = txtSubject.Text
            Dim workText As String = String.Empty
            If rdoSubject.Checked = True Then
                CertificateDetail = txtSubject.Text
            ElseIf rdoIssuer.Checked = True Then
                CertificateDetail = txtIssuer.Text
            End If

            ' Splits at each comma without trimming. This leaves a leading space on later
            ' elements, which does not matter because each value is taken from just past its first
            ' "=". Example: Tag "CN=Leaf, O=Org, C=DE" sets CN to "Leaf", O to "Org" and C to
            ' "DE". A repeated attribute, such as two OU elements, leaves the last value in its
            ' box.
            Do Until Len(CertificateDetail) = 0
                If InStr(CertificateDetail, ",") > 0 Then
                    workText = Microsoft.VisualBasic.Left(CertificateDetail, InStr(CertificateDetail, ",") - 1)
                    CertificateDetail = Mid(CertificateDetail, InStr(CertificateDetail, ",") + 1)
                Else
                    workText = CertificateDetail
                    CertificateDetail = String.Empty
                End If

                ' The tests are substring checks taken in order, and the first hit wins. "DC=" has
                ' to be tested before "C=" because "DC=com" also contains "C=".
                If InStr(workText, "CN=") > 0 Then
                    txtCN.Text = Mid(workText, InStr(workText, "=") + 1)
                ElseIf InStr(workText, "DC=") > 0 Then
                    txtDC.Text = Mid(workText, InStr(workText, "=") + 1)
                ElseIf InStr(workText, "OU=") > 0 Then
                    txtOU.Text = Mid(workText, InStr(workText, "=") + 1)
                ElseIf InStr(workText, "O=") > 0 Then
                    txtO.Text = Mid(workText, InStr(workText, "=") + 1)
                ElseIf InStr(workText, "STREET=") > 0 Then
                    txtSTREET.Text = Mid(workText, InStr(workText, "=") + 1)
                ElseIf InStr(workText, "L=") > 0 Then
                    txtL.Text = Mid(workText, InStr(workText, "=") + 1)
                ElseIf InStr(workText, "ST=") > 0 Then
                    txtST.Text = Mid(workText, InStr(workText, "=") + 1)
                ElseIf InStr(workText, "C=") > 0 Then
                    txtC.Text = Mid(workText, InStr(workText, "=") + 1)
                ElseIf InStr(workText, "UID=") > 0 Then
                    txtUID.Text = Mid(workText, InStr(workText, "=") + 1)
                ElseIf InStr(workText, "E=") > 0 Then
                    txtE.Text = Mid(workText, InStr(workText, "=") + 1)
                End If
            Loop

        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Applies the check box state to both result boxes.
    ''' </summary>
    Private Sub chkWordWrap_CheckedChanged(sender As Object, e As EventArgs) Handles chkWordWrap.CheckedChanged
        If chkWordWrap.Checked = True Then
            txtCertResult.WordWrap = True
            txtCertResult2.WordWrap = True
        Else
            txtCertResult.WordWrap = False
            txtCertResult2.WordWrap = False
        End If
    End Sub

    ''' <summary>
    ''' Shows an error icon next to an empty file name box and clears it otherwise. The analyze
    ''' button itself only checks for an empty name.
    ''' </summary>
    Public Sub CheckDialogFields()
        ' txtCertFileName
        If txtCertFileName.Text.Length = 0 Then
            ErrorProvider1.SetError(txtCertFileName, "Enter certificate name (path && name).")
        Else
            ErrorProvider1.SetError(txtCertFileName, "")
        End If
    End Sub

    ''' <summary>
    ''' Lets the user pick currently valid certificates from the current user's personal (MY) store
    ''' and shows their count. For each one, it shows the subject DN and passes that name, with the
    ''' current time as both date arguments, to cls_CertificateCreator.Certificate.
    ''' </summary>
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        Dim store As New X509Store("MY", StoreLocation.CurrentUser)

        '(open the personal store for the current user and unveil all certificates in the store):
        store.Open(OpenFlags.OpenExistingOnly)

        Dim allcertificates = store.Certificates
        ' Only the currently valid certificates are offered
        Dim validcertificates = allcertificates.Find(X509FindType.FindByTimeValid, DateTime.Now, False)

        ' Allow the user to select certificates from the store.
        Dim SelectedCertificates = X509Certificate2UI.SelectFromCollection(validcertificates, "Test Certificate Select", "Select a certificate from the following list to get information on that certificate", X509SelectionFlag.MultiSelection)


        Dim msg As String = "Number of certificates: " & SelectedCertificates.Count & Environment.NewLine
        MsgBox(msg)

        Dim cert As X509Certificate2
        For Each cert In SelectedCertificates
            Dim x500name As New X500DistinguishedName(cert.SubjectName)
            msg = "X500DistinguishedName: " & x500name.Name & Environment.NewLine
            MsgBox(msg)
            cert.Reset()

            cls_CertificateCreator.Certificate(x500name, Now, Now)
        Next
        store.Close()
    End Sub

    ''' <summary>
    ''' Each of these handlers only writes the box, so selecting either button discards anything
    ''' typed there. rdoPasswd2 fills in a fixed preset password.
    ''' </summary>
    Private Sub rdoPasswd1_CheckedChanged(sender As Object, e As EventArgs) Handles rdoPasswd1.CheckedChanged
        txtCertPassword.Text = "<NO PASSWORD>"
    End Sub

    Private Sub rdoPasswd2_CheckedChanged(sender As Object, e As EventArgs) Handles rdoPasswd2.CheckedChanged
        txtCertPassword.Text = "changeit"
    End Sub

    ''' <summary>
    ''' Looks up certificates in the current user's personal store whose issuer name matches a fixed
    ''' text, with validOnly True, and prints the first match's properties to the console. An empty
    ''' result makes coll(0) throw, and the Catch prints that. Finally closes the store.
    ''' </summary>
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        ' *************************************************************
        ' *** Get certificate details from keystore                 ***
        ' *************************************************************
        Dim store As New X509Store(StoreName.My, StoreLocation.CurrentUser)
        Try
            store.Open(OpenFlags.ReadOnly)
            Dim coll As New X509Certificate2Collection()
            coll = store.Certificates.Find(X509FindType.FindByIssuerName, "jdoe", True)
            Console.WriteLine("{0}Subject: {1}{0}", Environment.NewLine, coll(0).Subject)
            Console.WriteLine("{0}Issuer: {1}{0}", Environment.NewLine, coll(0).Issuer)
            Console.WriteLine("{0}Version: {1}{0}", Environment.NewLine, coll(0).Version)
            Console.WriteLine("{0}Valid Date: {1}{0}", Environment.NewLine, coll(0).NotBefore)
            Console.WriteLine("{0}Expiry Date: {1}{0}", Environment.NewLine, coll(0).NotAfter)
            Console.WriteLine("{0}Thumbprint: {1}{0}", Environment.NewLine, coll(0).Thumbprint)
            Console.WriteLine("{0}Serial Number: {1}{0}", Environment.NewLine, coll(0).SerialNumber)
            Console.WriteLine("{0}Friendly Name: {1}{0}", Environment.NewLine, coll(0).PublicKey.Oid.FriendlyName)
            Console.WriteLine("{0}Public Key Format: {1}{0}", Environment.NewLine, coll(0).PublicKey.EncodedKeyValue.Format(True))
            Console.WriteLine("{0}Raw Data Length: {1}{0}", Environment.NewLine, coll(0).RawData.Length)
            Console.WriteLine("{0}Certificate to string: {1}{0}", Environment.NewLine, coll(0).ToString(True))
            Console.WriteLine("{0}Certificate to XML String: {1}{0}", Environment.NewLine, coll(0).PublicKey.Key.ToXmlString(False))
        Catch ex As Exception
            Console.WriteLine("An error occurred: '{0}'", ex)
        Finally
            store.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Signs a fixed text with the certificate file named on the form and shows the Base64 of the
    ''' encoded CMS message in the result box. The content stays attached, so it is part of the
    ''' encoded bytes, and EndCertOnly embeds only the signer certificate. A wrong password or a
    ''' certificate without a private key ends in the Catch, which shows the message.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        ' Pack the message
        Dim msg As String = "tomcat"

        Try
            Dim certPassword As String = txtCertPassword.Text
            If certPassword = "<NO PASSWORD>" Then certPassword = String.Empty
            Dim certificate As New X509Certificate2(txtCertFileName.Text, certPassword)

            Dim originalContent As Byte() = Encoding.Default.GetBytes(msg)

            ' Create the contentInfo variable
            Dim contentInfo As New ContentInfo(originalContent)

            Dim signedCms As New SignedCms(contentInfo)

            ' Sign the message
            Dim cmsSigner As New CmsSigner(certificate)
            cmsSigner.IncludeOption = X509IncludeOption.EndCertOnly
            signedCms.ComputeSignature(cmsSigner)

            ' Encode the message
            Dim msgEncoded As Byte() = signedCms.Encode()
            Dim msgBase64 As String = Convert.ToBase64String(msgEncoded)
            txtCertResult.Text = msgBase64

        Catch ex As Exception
            txtCertResult.Text = ex.Message
        End Try
    End Sub

End Class
