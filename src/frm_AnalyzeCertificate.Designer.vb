<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frm_AnalyzeCertificate
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_AnalyzeCertificate))
        btnX509_Properties = New Button()
        Label1 = New Label()
        txtCertFileName = New TextBox()
        txtCertResult = New TextBox()
        picAbout = New PictureBox()
        ToolTip1 = New ToolTip(components)
        btnLoadCertFile = New Button()
        txtCertResult2 = New TextBox()
        rdoCertDetailsAll = New RadioButton()
        rdoCertDetailsSubject = New RadioButton()
        rdoCertDetailsIssuer = New RadioButton()
        txtCertPassword = New TextBox()
        rdoSubject = New RadioButton()
        rdoIssuer = New RadioButton()
        txtCertName = New TextBox()
        Button1 = New Button()
        PictureBox28 = New PictureBox()
        GroupBox1 = New GroupBox()
        Button2 = New Button()
        Button3 = New Button()
        StatusStrip1 = New StatusStrip()
        Label2 = New Label()
        Button4 = New Button()
        Button5 = New Button()
        treeView1 = New TreeView()
        gbxNodeInfo = New GroupBox()
        Label6 = New Label()
        txtE = New TextBox()
        txtUID = New TextBox()
        txtC = New TextBox()
        txtST = New TextBox()
        txtL = New TextBox()
        txtSTREET = New TextBox()
        txtO = New TextBox()
        txtOU = New TextBox()
        Label16 = New Label()
        Label15 = New Label()
        Label14 = New Label()
        Label13 = New Label()
        Label12 = New Label()
        txtSubject = New TextBox()
        Label11 = New Label()
        Label10 = New Label()
        Label9 = New Label()
        Label8 = New Label()
        Label5 = New Label()
        txtDC = New TextBox()
        txtCN = New TextBox()
        label7 = New Label()
        txtParentName = New TextBox()
        txtIssuer = New TextBox()
        Label3 = New Label()
        Label4 = New Label()
        chkWordWrap = New CheckBox()
        TabControl1 = New TabControl()
        TabPage1 = New TabPage()
        Button8 = New Button()
        Button7 = New Button()
        Button6 = New Button()
        TabPage2 = New TabPage()
        ErrorProvider1 = New ErrorProvider(components)
        rdoPasswd1 = New RadioButton()
        GroupBox2 = New GroupBox()
        rdoPasswd2 = New RadioButton()
        Label17 = New Label()
        CType(picAbout, ComponentModel.ISupportInitialize).BeginInit()
        CType(PictureBox28, ComponentModel.ISupportInitialize).BeginInit()
        GroupBox1.SuspendLayout()
        gbxNodeInfo.SuspendLayout()
        TabControl1.SuspendLayout()
        TabPage1.SuspendLayout()
        TabPage2.SuspendLayout()
        CType(ErrorProvider1, ComponentModel.ISupportInitialize).BeginInit()
        GroupBox2.SuspendLayout()
        SuspendLayout()
        ' 
        ' btnX509_Properties
        ' 
        btnX509_Properties.BackgroundImage = CType(resources.GetObject("btnX509_Properties.BackgroundImage"), Image)
        btnX509_Properties.BackgroundImageLayout = ImageLayout.Stretch
        btnX509_Properties.Location = New Point(92, 65)
        btnX509_Properties.Margin = New Padding(4, 3, 4, 3)
        btnX509_Properties.Name = "btnX509_Properties"
        btnX509_Properties.Size = New Size(37, 37)
        btnX509_Properties.TabIndex = 1
        ToolTip1.SetToolTip(btnX509_Properties, "Start Analyzing X.509  Properties")
        ' 
        ' Label1
        ' 
        Label1.BorderStyle = BorderStyle.Fixed3D
        Label1.Location = New Point(5, 5)
        Label1.Margin = New Padding(4, 0, 4, 0)
        Label1.Name = "Label1"
        Label1.Size = New Size(117, 23)
        Label1.TabIndex = 2
        Label1.Text = "Filename"
        ' 
        ' txtCertFileName
        ' 
        txtCertFileName.AllowDrop = True
        txtCertFileName.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
        txtCertFileName.Location = New Point(124, 5)
        txtCertFileName.Margin = New Padding(4, 3, 4, 3)
        txtCertFileName.Name = "txtCertFileName"
        txtCertFileName.Size = New Size(727, 23)
        txtCertFileName.TabIndex = 3
        ToolTip1.SetToolTip(txtCertFileName, "Drag & Drop the certification file into this dialog field")
        ' 
        ' txtCertResult
        ' 
        txtCertResult.AllowDrop = True
        txtCertResult.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right Or AnchorStyles.Bottom
        txtCertResult.Font = New Font("Courier New", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        txtCertResult.Location = New Point(4, 60)
        txtCertResult.Margin = New Padding(4, 3, 4, 3)
        txtCertResult.Multiline = True
        txtCertResult.Name = "txtCertResult"
        txtCertResult.ScrollBars = ScrollBars.Both
        txtCertResult.Size = New Size(850, 346)
        txtCertResult.TabIndex = 4
        ToolTip1.SetToolTip(txtCertResult, "Certification result data")
        ' 
        ' picAbout
        ' 
        picAbout.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        picAbout.BackColor = SystemColors.Control
        picAbout.BackgroundImageLayout = ImageLayout.Stretch
        picAbout.Location = New Point(831, 65)
        picAbout.Margin = New Padding(2)
        picAbout.Name = "picAbout"
        picAbout.Size = New Size(37, 37)
        picAbout.SizeMode = PictureBoxSizeMode.StretchImage
        picAbout.TabIndex = 86
        picAbout.TabStop = False
        ' 
        ' btnLoadCertFile
        ' 
        btnLoadCertFile.BackColor = SystemColors.Control
        btnLoadCertFile.BackgroundImage = CType(resources.GetObject("btnLoadCertFile.BackgroundImage"), Image)
        btnLoadCertFile.BackgroundImageLayout = ImageLayout.Stretch
        btnLoadCertFile.ForeColor = SystemColors.ControlText
        btnLoadCertFile.Location = New Point(5, 65)
        btnLoadCertFile.Margin = New Padding(2)
        btnLoadCertFile.Name = "btnLoadCertFile"
        btnLoadCertFile.RightToLeft = RightToLeft.No
        btnLoadCertFile.Size = New Size(37, 37)
        btnLoadCertFile.TabIndex = 263
        ToolTip1.SetToolTip(btnLoadCertFile, "Load definition file for check")
        btnLoadCertFile.UseVisualStyleBackColor = True
        ' 
        ' txtCertResult2
        ' 
        txtCertResult2.AllowDrop = True
        txtCertResult2.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right Or AnchorStyles.Bottom
        txtCertResult2.Font = New Font("Courier New", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        txtCertResult2.Location = New Point(4, 60)
        txtCertResult2.Margin = New Padding(4, 3, 4, 3)
        txtCertResult2.Multiline = True
        txtCertResult2.Name = "txtCertResult2"
        txtCertResult2.ScrollBars = ScrollBars.Both
        txtCertResult2.Size = New Size(850, 346)
        txtCertResult2.TabIndex = 266
        ToolTip1.SetToolTip(txtCertResult2, "Certification result data")
        ' 
        ' rdoCertDetailsAll
        ' 
        rdoCertDetailsAll.AutoSize = True
        rdoCertDetailsAll.Location = New Point(9, 18)
        rdoCertDetailsAll.Margin = New Padding(4, 3, 4, 3)
        rdoCertDetailsAll.Name = "rdoCertDetailsAll"
        rdoCertDetailsAll.Size = New Size(39, 19)
        rdoCertDetailsAll.TabIndex = 267
        rdoCertDetailsAll.TabStop = True
        rdoCertDetailsAll.Text = "All"
        ToolTip1.SetToolTip(rdoCertDetailsAll, "Display all values")
        rdoCertDetailsAll.UseVisualStyleBackColor = True
        ' 
        ' rdoCertDetailsSubject
        ' 
        rdoCertDetailsSubject.AutoSize = True
        rdoCertDetailsSubject.Location = New Point(65, 18)
        rdoCertDetailsSubject.Margin = New Padding(4, 3, 4, 3)
        rdoCertDetailsSubject.Name = "rdoCertDetailsSubject"
        rdoCertDetailsSubject.Size = New Size(64, 19)
        rdoCertDetailsSubject.TabIndex = 268
        rdoCertDetailsSubject.TabStop = True
        rdoCertDetailsSubject.Text = "Subject"
        ToolTip1.SetToolTip(rdoCertDetailsSubject, "Display the Subject only")
        rdoCertDetailsSubject.UseVisualStyleBackColor = True
        ' 
        ' rdoCertDetailsIssuer
        ' 
        rdoCertDetailsIssuer.AutoSize = True
        rdoCertDetailsIssuer.Location = New Point(154, 18)
        rdoCertDetailsIssuer.Margin = New Padding(4, 3, 4, 3)
        rdoCertDetailsIssuer.Name = "rdoCertDetailsIssuer"
        rdoCertDetailsIssuer.Size = New Size(55, 19)
        rdoCertDetailsIssuer.TabIndex = 269
        rdoCertDetailsIssuer.TabStop = True
        rdoCertDetailsIssuer.Text = "Issuer"
        ToolTip1.SetToolTip(rdoCertDetailsIssuer, "Display the Issuer only")
        rdoCertDetailsIssuer.UseVisualStyleBackColor = True
        ' 
        ' txtCertPassword
        ' 
        txtCertPassword.AllowDrop = True
        txtCertPassword.Location = New Point(124, 32)
        txtCertPassword.Margin = New Padding(4, 3, 4, 3)
        txtCertPassword.Name = "txtCertPassword"
        txtCertPassword.Size = New Size(163, 23)
        txtCertPassword.TabIndex = 275
        ToolTip1.SetToolTip(txtCertPassword, "Enter certification password")
        ' 
        ' rdoSubject
        ' 
        rdoSubject.AutoSize = True
        rdoSubject.Location = New Point(98, 28)
        rdoSubject.Margin = New Padding(4, 3, 4, 3)
        rdoSubject.Name = "rdoSubject"
        rdoSubject.Size = New Size(14, 13)
        rdoSubject.TabIndex = 286
        rdoSubject.TabStop = True
        ToolTip1.SetToolTip(rdoSubject, "Display all values")
        rdoSubject.UseVisualStyleBackColor = True
        ' 
        ' rdoIssuer
        ' 
        rdoIssuer.AutoSize = True
        rdoIssuer.Location = New Point(98, 55)
        rdoIssuer.Margin = New Padding(4, 3, 4, 3)
        rdoIssuer.Name = "rdoIssuer"
        rdoIssuer.Size = New Size(14, 13)
        rdoIssuer.TabIndex = 287
        rdoIssuer.TabStop = True
        ToolTip1.SetToolTip(rdoIssuer, "Display all values")
        rdoIssuer.UseVisualStyleBackColor = True
        ' 
        ' txtCertName
        ' 
        txtCertName.AllowDrop = True
        txtCertName.Location = New Point(688, 32)
        txtCertName.Margin = New Padding(4, 3, 4, 3)
        txtCertName.Name = "txtCertName"
        txtCertName.Size = New Size(163, 23)
        txtCertName.TabIndex = 288
        ToolTip1.SetToolTip(txtCertName, "Enter certificate name for Keystore search")
        ' 
        ' Button1
        ' 
        Button1.Location = New Point(714, 83)
        Button1.Margin = New Padding(4, 3, 4, 3)
        Button1.Name = "Button1"
        Button1.Size = New Size(89, 37)
        Button1.TabIndex = 264
        Button1.Text = "Button1"
        Button1.UseVisualStyleBackColor = True
        Button1.Visible = False
        ' 
        ' PictureBox28
        ' 
        PictureBox28.BackgroundImage = CType(resources.GetObject("PictureBox28.BackgroundImage"), Image)
        PictureBox28.BackgroundImageLayout = ImageLayout.Zoom
        PictureBox28.Location = New Point(48, 65)
        PictureBox28.Margin = New Padding(2)
        PictureBox28.Name = "PictureBox28"
        PictureBox28.Size = New Size(37, 37)
        PictureBox28.TabIndex = 265
        PictureBox28.TabStop = False
        ' 
        ' GroupBox1
        ' 
        GroupBox1.Controls.Add(rdoCertDetailsAll)
        GroupBox1.Controls.Add(rdoCertDetailsIssuer)
        GroupBox1.Controls.Add(rdoCertDetailsSubject)
        GroupBox1.Location = New Point(5, 7)
        GroupBox1.Margin = New Padding(4, 3, 4, 3)
        GroupBox1.Name = "GroupBox1"
        GroupBox1.Padding = New Padding(4, 3, 4, 3)
        GroupBox1.Size = New Size(229, 46)
        GroupBox1.TabIndex = 270
        GroupBox1.TabStop = False
        GroupBox1.Text = "Show properties..."
        ' 
        ' Button2
        ' 
        Button2.Location = New Point(714, 138)
        Button2.Margin = New Padding(4, 3, 4, 3)
        Button2.Name = "Button2"
        Button2.Size = New Size(89, 37)
        Button2.TabIndex = 271
        Button2.Text = "Button2"
        Button2.UseVisualStyleBackColor = True
        Button2.Visible = False
        ' 
        ' Button3
        ' 
        Button3.Location = New Point(714, 194)
        Button3.Margin = New Padding(4, 3, 4, 3)
        Button3.Name = "Button3"
        Button3.Size = New Size(89, 37)
        Button3.TabIndex = 272
        Button3.Text = "Button3"
        Button3.UseVisualStyleBackColor = True
        Button3.Visible = False
        ' 
        ' StatusStrip1
        ' 
        StatusStrip1.Location = New Point(0, 554)
        StatusStrip1.Name = "StatusStrip1"
        StatusStrip1.Padding = New Padding(1, 0, 16, 0)
        StatusStrip1.Size = New Size(875, 22)
        StatusStrip1.TabIndex = 273
        StatusStrip1.Text = "StatusStrip1"
        ' 
        ' Label2
        ' 
        Label2.BorderStyle = BorderStyle.Fixed3D
        Label2.Location = New Point(5, 32)
        Label2.Margin = New Padding(4, 0, 4, 0)
        Label2.Name = "Label2"
        Label2.Size = New Size(117, 23)
        Label2.TabIndex = 274
        Label2.Text = "Password"
        ' 
        ' Button4
        ' 
        Button4.Location = New Point(714, 249)
        Button4.Margin = New Padding(4, 3, 4, 3)
        Button4.Name = "Button4"
        Button4.Size = New Size(89, 37)
        Button4.TabIndex = 277
        Button4.Text = "Button4"
        Button4.UseVisualStyleBackColor = True
        Button4.Visible = False
        ' 
        ' Button5
        ' 
        Button5.Location = New Point(607, 249)
        Button5.Margin = New Padding(4, 3, 4, 3)
        Button5.Name = "Button5"
        Button5.Size = New Size(89, 37)
        Button5.TabIndex = 278
        Button5.Text = "Button5"
        Button5.UseVisualStyleBackColor = True
        Button5.Visible = False
        ' 
        ' treeView1
        ' 
        treeView1.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left
        treeView1.Location = New Point(5, 5)
        treeView1.Margin = New Padding(4, 3, 4, 3)
        treeView1.Name = "treeView1"
        treeView1.Size = New Size(303, 396)
        treeView1.TabIndex = 279
        ' 
        ' gbxNodeInfo
        ' 
        gbxNodeInfo.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right Or AnchorStyles.Bottom
        gbxNodeInfo.Controls.Add(rdoIssuer)
        gbxNodeInfo.Controls.Add(rdoSubject)
        gbxNodeInfo.Controls.Add(Label6)
        gbxNodeInfo.Controls.Add(txtE)
        gbxNodeInfo.Controls.Add(txtUID)
        gbxNodeInfo.Controls.Add(txtC)
        gbxNodeInfo.Controls.Add(txtST)
        gbxNodeInfo.Controls.Add(txtL)
        gbxNodeInfo.Controls.Add(txtSTREET)
        gbxNodeInfo.Controls.Add(txtO)
        gbxNodeInfo.Controls.Add(txtOU)
        gbxNodeInfo.Controls.Add(Label16)
        gbxNodeInfo.Controls.Add(Label15)
        gbxNodeInfo.Controls.Add(Label14)
        gbxNodeInfo.Controls.Add(Label13)
        gbxNodeInfo.Controls.Add(Label12)
        gbxNodeInfo.Controls.Add(txtSubject)
        gbxNodeInfo.Controls.Add(Label11)
        gbxNodeInfo.Controls.Add(Label10)
        gbxNodeInfo.Controls.Add(Label9)
        gbxNodeInfo.Controls.Add(Label8)
        gbxNodeInfo.Controls.Add(Label5)
        gbxNodeInfo.Controls.Add(txtDC)
        gbxNodeInfo.Controls.Add(txtCN)
        gbxNodeInfo.Controls.Add(label7)
        gbxNodeInfo.Controls.Add(txtParentName)
        gbxNodeInfo.Controls.Add(txtIssuer)
        gbxNodeInfo.Controls.Add(Label3)
        gbxNodeInfo.Controls.Add(Label4)
        gbxNodeInfo.Location = New Point(317, 5)
        gbxNodeInfo.Margin = New Padding(4, 3, 4, 3)
        gbxNodeInfo.Name = "gbxNodeInfo"
        gbxNodeInfo.Padding = New Padding(4, 3, 4, 3)
        gbxNodeInfo.Size = New Size(537, 399)
        gbxNodeInfo.TabIndex = 282
        gbxNodeInfo.TabStop = False
        gbxNodeInfo.Text = "Selected Node Information"
        ' 
        ' Label6
        ' 
        Label6.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
        Label6.BackColor = Color.Black
        Label6.Location = New Point(9, 106)
        Label6.Margin = New Padding(4, 0, 4, 0)
        Label6.Name = "Label6"
        Label6.Size = New Size(523, 5)
        Label6.TabIndex = 285
        Label6.Text = "Label6"
        ' 
        ' txtE
        ' 
        txtE.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
        txtE.Location = New Point(177, 365)
        txtE.Margin = New Padding(4, 3, 4, 3)
        txtE.Name = "txtE"
        txtE.Size = New Size(350, 23)
        txtE.TabIndex = 28
        ' 
        ' txtUID
        ' 
        txtUID.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
        txtUID.Location = New Point(177, 337)
        txtUID.Margin = New Padding(4, 3, 4, 3)
        txtUID.Name = "txtUID"
        txtUID.Size = New Size(350, 23)
        txtUID.TabIndex = 27
        ' 
        ' txtC
        ' 
        txtC.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
        txtC.Location = New Point(177, 309)
        txtC.Margin = New Padding(4, 3, 4, 3)
        txtC.Name = "txtC"
        txtC.Size = New Size(350, 23)
        txtC.TabIndex = 26
        ' 
        ' txtST
        ' 
        txtST.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
        txtST.Location = New Point(177, 282)
        txtST.Margin = New Padding(4, 3, 4, 3)
        txtST.Name = "txtST"
        txtST.Size = New Size(350, 23)
        txtST.TabIndex = 25
        ' 
        ' txtL
        ' 
        txtL.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
        txtL.Location = New Point(177, 254)
        txtL.Margin = New Padding(4, 3, 4, 3)
        txtL.Name = "txtL"
        txtL.Size = New Size(350, 23)
        txtL.TabIndex = 24
        ' 
        ' txtSTREET
        ' 
        txtSTREET.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
        txtSTREET.Location = New Point(177, 226)
        txtSTREET.Margin = New Padding(4, 3, 4, 3)
        txtSTREET.Name = "txtSTREET"
        txtSTREET.Size = New Size(350, 23)
        txtSTREET.TabIndex = 23
        ' 
        ' txtO
        ' 
        txtO.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
        txtO.Location = New Point(177, 198)
        txtO.Margin = New Padding(4, 3, 4, 3)
        txtO.Name = "txtO"
        txtO.Size = New Size(350, 23)
        txtO.TabIndex = 22
        ' 
        ' txtOU
        ' 
        txtOU.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
        txtOU.Location = New Point(177, 171)
        txtOU.Margin = New Padding(4, 3, 4, 3)
        txtOU.Name = "txtOU"
        txtOU.Size = New Size(350, 23)
        txtOU.TabIndex = 21
        ' 
        ' Label16
        ' 
        Label16.AutoSize = True
        Label16.Location = New Point(121, 28)
        Label16.Margin = New Padding(4, 0, 4, 0)
        Label16.Name = "Label16"
        Label16.Size = New Size(46, 15)
        Label16.TabIndex = 20
        Label16.Text = "Subject"
        ' 
        ' Label15
        ' 
        Label15.AutoSize = True
        Label15.Location = New Point(103, 369)
        Label15.Margin = New Padding(4, 0, 4, 0)
        Label15.Name = "Label15"
        Label15.Size = New Size(66, 15)
        Label15.TabIndex = 19
        Label15.Text = "E-mail (E=)"
        ' 
        ' Label14
        ' 
        Label14.AutoSize = True
        Label14.Location = New Point(79, 342)
        Label14.Margin = New Padding(4, 0, 4, 0)
        Label14.Name = "Label14"
        Label14.Size = New Size(82, 15)
        Label14.TabIndex = 18
        Label14.Text = "User ID (UID=)"
        ' 
        ' Label13
        ' 
        Label13.AutoSize = True
        Label13.Location = New Point(93, 314)
        Label13.Margin = New Padding(4, 0, 4, 0)
        Label13.Name = "Label13"
        Label13.Size = New Size(77, 15)
        Label13.TabIndex = 17
        Label13.Text = "Country (C=)"
        ' 
        ' Label12
        ' 
        Label12.AutoSize = True
        Label12.Location = New Point(33, 286)
        Label12.Margin = New Padding(4, 0, 4, 0)
        Label12.Name = "Label12"
        Label12.Size = New Size(127, 15)
        Label12.TabIndex = 16
        Label12.Text = "State or Province (ST=)"
        ' 
        ' txtSubject
        ' 
        txtSubject.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
        txtSubject.Location = New Point(177, 23)
        txtSubject.Margin = New Padding(4, 3, 4, 3)
        txtSubject.Name = "txtSubject"
        txtSubject.Size = New Size(350, 23)
        txtSubject.TabIndex = 9
        ' 
        ' Label11
        ' 
        Label11.AutoSize = True
        Label11.Location = New Point(98, 258)
        Label11.Margin = New Padding(4, 0, 4, 0)
        Label11.Name = "Label11"
        Label11.Size = New Size(73, 15)
        Label11.TabIndex = 15
        Label11.Text = "Locality (L=)"
        ' 
        ' Label10
        ' 
        Label10.AutoSize = True
        Label10.Location = New Point(14, 231)
        Label10.Margin = New Padding(4, 0, 4, 0)
        Label10.Name = "Label10"
        Label10.Size = New Size(138, 15)
        Label10.TabIndex = 14
        Label10.Text = "Street Address (STREET=)"
        ' 
        ' Label9
        ' 
        Label9.AutoSize = True
        Label9.Location = New Point(70, 203)
        Label9.Margin = New Padding(4, 0, 4, 0)
        Label9.Name = "Label9"
        Label9.Size = New Size(103, 15)
        Label9.TabIndex = 13
        Label9.Text = "Organization (O=)"
        ' 
        ' Label8
        ' 
        Label8.AutoSize = True
        Label8.Location = New Point(23, 175)
        Label8.Margin = New Padding(4, 0, 4, 0)
        Label8.Name = "Label8"
        Label8.Size = New Size(145, 15)
        Label8.TabIndex = 12
        Label8.Text = "Organizational Unit (OU=)"
        ' 
        ' Label5
        ' 
        Label5.AutoSize = True
        Label5.Location = New Point(19, 148)
        Label5.Margin = New Padding(4, 0, 4, 0)
        Label5.Name = "Label5"
        Label5.Size = New Size(151, 15)
        Label5.TabIndex = 11
        Label5.Text = "Domain Component (DC=)"
        ' 
        ' txtDC
        ' 
        txtDC.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
        txtDC.Location = New Point(177, 143)
        txtDC.Margin = New Padding(4, 3, 4, 3)
        txtDC.Name = "txtDC"
        txtDC.Size = New Size(350, 23)
        txtDC.TabIndex = 10
        ' 
        ' txtCN
        ' 
        txtCN.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
        txtCN.Location = New Point(177, 115)
        txtCN.Margin = New Padding(4, 3, 4, 3)
        txtCN.Name = "txtCN"
        txtCN.Size = New Size(350, 23)
        txtCN.TabIndex = 8
        ' 
        ' label7
        ' 
        label7.AutoSize = True
        label7.Location = New Point(47, 120)
        label7.Margin = New Padding(4, 0, 4, 0)
        label7.Name = "label7"
        label7.Size = New Size(129, 15)
        label7.TabIndex = 6
        label7.Text = "Common Name (CN=)"
        ' 
        ' txtParentName
        ' 
        txtParentName.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
        txtParentName.Location = New Point(177, 78)
        txtParentName.Margin = New Padding(4, 3, 4, 3)
        txtParentName.Name = "txtParentName"
        txtParentName.Size = New Size(350, 23)
        txtParentName.TabIndex = 5
        ' 
        ' txtIssuer
        ' 
        txtIssuer.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
        txtIssuer.Location = New Point(177, 51)
        txtIssuer.Margin = New Padding(4, 3, 4, 3)
        txtIssuer.Name = "txtIssuer"
        txtIssuer.Size = New Size(350, 23)
        txtIssuer.TabIndex = 4
        ' 
        ' Label3
        ' 
        Label3.AutoSize = True
        Label3.Location = New Point(93, 83)
        Label3.Margin = New Padding(4, 0, 4, 0)
        Label3.Name = "Label3"
        Label3.Size = New Size(76, 15)
        Label3.TabIndex = 1
        Label3.Text = "Parent Name"
        ' 
        ' Label4
        ' 
        Label4.AutoSize = True
        Label4.Location = New Point(126, 55)
        Label4.Margin = New Padding(4, 0, 4, 0)
        Label4.Name = "Label4"
        Label4.Size = New Size(40, 15)
        Label4.TabIndex = 0
        Label4.Text = "Issuer:"
        ' 
        ' chkWordWrap
        ' 
        chkWordWrap.AutoSize = True
        chkWordWrap.Location = New Point(247, 28)
        chkWordWrap.Margin = New Padding(4, 3, 4, 3)
        chkWordWrap.Name = "chkWordWrap"
        chkWordWrap.Size = New Size(118, 19)
        chkWordWrap.TabIndex = 283
        chkWordWrap.Text = "Set word wrap on"
        chkWordWrap.UseVisualStyleBackColor = True
        ' 
        ' TabControl1
        ' 
        TabControl1.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right Or AnchorStyles.Bottom
        TabControl1.Controls.Add(TabPage1)
        TabControl1.Controls.Add(TabPage2)
        TabControl1.Location = New Point(5, 111)
        TabControl1.Margin = New Padding(4, 3, 4, 3)
        TabControl1.Name = "TabControl1"
        TabControl1.SelectedIndex = 0
        TabControl1.Size = New Size(868, 438)
        TabControl1.TabIndex = 284
        ' 
        ' TabPage1
        ' 
        TabPage1.BackColor = SystemColors.Control
        TabPage1.Controls.Add(Button8)
        TabPage1.Controls.Add(Button7)
        TabPage1.Controls.Add(Button6)
        TabPage1.Controls.Add(Button1)
        TabPage1.Controls.Add(chkWordWrap)
        TabPage1.Controls.Add(Button2)
        TabPage1.Controls.Add(Button5)
        TabPage1.Controls.Add(Button3)
        TabPage1.Controls.Add(Button4)
        TabPage1.Controls.Add(GroupBox1)
        TabPage1.Controls.Add(txtCertResult2)
        TabPage1.Controls.Add(txtCertResult)
        TabPage1.Location = New Point(4, 24)
        TabPage1.Margin = New Padding(4, 3, 4, 3)
        TabPage1.Name = "TabPage1"
        TabPage1.Padding = New Padding(4, 3, 4, 3)
        TabPage1.Size = New Size(860, 410)
        TabPage1.TabIndex = 0
        TabPage1.Text = "Dump View"
        ' 
        ' Button8
        ' 
        Button8.Location = New Point(607, 351)
        Button8.Margin = New Padding(4, 3, 4, 3)
        Button8.Name = "Button8"
        Button8.Size = New Size(89, 37)
        Button8.TabIndex = 286
        Button8.Text = "Button8"
        Button8.UseVisualStyleBackColor = True
        Button8.Visible = False
        ' 
        ' Button7
        ' 
        Button7.Location = New Point(607, 300)
        Button7.Margin = New Padding(4, 3, 4, 3)
        Button7.Name = "Button7"
        Button7.Size = New Size(89, 37)
        Button7.TabIndex = 285
        Button7.Text = "Button7"
        Button7.UseVisualStyleBackColor = True
        Button7.Visible = False
        ' 
        ' Button6
        ' 
        Button6.Location = New Point(602, 83)
        Button6.Margin = New Padding(4, 3, 4, 3)
        Button6.Name = "Button6"
        Button6.Size = New Size(89, 37)
        Button6.TabIndex = 284
        Button6.Text = "Button6"
        Button6.UseVisualStyleBackColor = True
        Button6.Visible = False
        ' 
        ' TabPage2
        ' 
        TabPage2.BackColor = SystemColors.Control
        TabPage2.Controls.Add(treeView1)
        TabPage2.Controls.Add(gbxNodeInfo)
        TabPage2.Location = New Point(4, 24)
        TabPage2.Margin = New Padding(4, 3, 4, 3)
        TabPage2.Name = "TabPage2"
        TabPage2.Padding = New Padding(4, 3, 4, 3)
        TabPage2.Size = New Size(860, 410)
        TabPage2.TabIndex = 1
        TabPage2.Text = "Tree View"
        ' 
        ' ErrorProvider1
        ' 
        ErrorProvider1.ContainerControl = Me
        ' 
        ' rdoPasswd1
        ' 
        rdoPasswd1.AutoSize = True
        rdoPasswd1.Location = New Point(12, 23)
        rdoPasswd1.Margin = New Padding(4, 3, 4, 3)
        rdoPasswd1.Name = "rdoPasswd1"
        rdoPasswd1.Size = New Size(62, 19)
        rdoPasswd1.TabIndex = 285
        rdoPasswd1.Text = "BLANK"
        rdoPasswd1.UseVisualStyleBackColor = True
        ' 
        ' GroupBox2
        ' 
        GroupBox2.Controls.Add(rdoPasswd2)
        GroupBox2.Controls.Add(rdoPasswd1)
        GroupBox2.Location = New Point(294, 32)
        GroupBox2.Margin = New Padding(4, 3, 4, 3)
        GroupBox2.Name = "GroupBox2"
        GroupBox2.Padding = New Padding(4, 3, 4, 3)
        GroupBox2.Size = New Size(215, 74)
        GroupBox2.TabIndex = 286
        GroupBox2.TabStop = False
        GroupBox2.Text = "Standard Passwords"
        ' 
        ' rdoPasswd2
        ' 
        rdoPasswd2.AutoSize = True
        rdoPasswd2.Location = New Point(12, 46)
        rdoPasswd2.Margin = New Padding(4, 3, 4, 3)
        rdoPasswd2.Name = "rdoPasswd2"
        rdoPasswd2.Size = New Size(71, 19)
        rdoPasswd2.TabIndex = 286
        rdoPasswd2.Text = "changeit"
        rdoPasswd2.UseVisualStyleBackColor = True
        ' 
        ' Label17
        ' 
        Label17.BorderStyle = BorderStyle.Fixed3D
        Label17.Location = New Point(569, 32)
        Label17.Margin = New Padding(4, 0, 4, 0)
        Label17.Name = "Label17"
        Label17.Size = New Size(117, 23)
        Label17.TabIndex = 287
        Label17.Text = "Certificate name"
        ' 
        ' frm_AnalyzeCertificate
        ' 
        AutoScaleDimensions = New SizeF(7F, 15F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(875, 576)
        Controls.Add(txtCertName)
        Controls.Add(Label17)
        Controls.Add(GroupBox2)
        Controls.Add(TabControl1)
        Controls.Add(txtCertPassword)
        Controls.Add(Label2)
        Controls.Add(StatusStrip1)
        Controls.Add(PictureBox28)
        Controls.Add(btnLoadCertFile)
        Controls.Add(picAbout)
        Controls.Add(txtCertFileName)
        Controls.Add(Label1)
        Controls.Add(btnX509_Properties)
        Icon = CType(resources.GetObject("$this.Icon"), Icon)
        Margin = New Padding(4, 3, 4, 3)
        Name = "frm_AnalyzeCertificate"
        Text = "btX.509 Certificate Analyzer"
        CType(picAbout, ComponentModel.ISupportInitialize).EndInit()
        CType(PictureBox28, ComponentModel.ISupportInitialize).EndInit()
        GroupBox1.ResumeLayout(False)
        GroupBox1.PerformLayout()
        gbxNodeInfo.ResumeLayout(False)
        gbxNodeInfo.PerformLayout()
        TabControl1.ResumeLayout(False)
        TabPage1.ResumeLayout(False)
        TabPage1.PerformLayout()
        TabPage2.ResumeLayout(False)
        CType(ErrorProvider1, ComponentModel.ISupportInitialize).EndInit()
        GroupBox2.ResumeLayout(False)
        GroupBox2.PerformLayout()
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents btnX509_Properties As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents txtCertFileName As TextBox
    Friend WithEvents txtCertResult As TextBox
    Friend WithEvents picAbout As PictureBox
    Friend WithEvents ToolTip1 As ToolTip
    Public WithEvents btnLoadCertFile As Button
    Friend WithEvents Button1 As Button
    Friend WithEvents PictureBox28 As PictureBox
    Friend WithEvents txtCertResult2 As TextBox
    Friend WithEvents rdoCertDetailsAll As RadioButton
    Friend WithEvents rdoCertDetailsSubject As RadioButton
    Friend WithEvents rdoCertDetailsIssuer As RadioButton
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Button2 As Button
    Friend WithEvents Button3 As Button
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents txtCertPassword As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Button4 As Button
    Friend WithEvents Button5 As Button
    Private WithEvents treeView1 As TreeView
    Private WithEvents gbxNodeInfo As GroupBox
    Private WithEvents txtSubject As TextBox
    Private WithEvents txtCN As TextBox
    Private WithEvents label7 As Label
    Private WithEvents txtParentName As TextBox
    Private WithEvents txtIssuer As TextBox
    Private WithEvents Label3 As Label
    Private WithEvents Label4 As Label
    Friend WithEvents chkWordWrap As CheckBox
    Private WithEvents Label15 As Label
    Private WithEvents Label14 As Label
    Private WithEvents Label13 As Label
    Private WithEvents Label12 As Label
    Private WithEvents Label11 As Label
    Private WithEvents Label10 As Label
    Private WithEvents Label9 As Label
    Private WithEvents Label8 As Label
    Private WithEvents Label5 As Label
    Private WithEvents txtDC As TextBox
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents TabPage2 As TabPage
    Private WithEvents Label16 As Label
    Friend WithEvents rdoIssuer As RadioButton
    Friend WithEvents rdoSubject As RadioButton
    Friend WithEvents Label6 As Label
    Private WithEvents txtE As TextBox
    Private WithEvents txtUID As TextBox
    Private WithEvents txtC As TextBox
    Private WithEvents txtST As TextBox
    Private WithEvents txtL As TextBox
    Private WithEvents txtSTREET As TextBox
    Private WithEvents txtO As TextBox
    Private WithEvents txtOU As TextBox
    Friend WithEvents ErrorProvider1 As ErrorProvider
    Friend WithEvents Button6 As Button
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents rdoPasswd2 As RadioButton
    Friend WithEvents rdoPasswd1 As RadioButton
    Friend WithEvents Button7 As Button
    Friend WithEvents Button8 As Button
    Friend WithEvents txtCertName As TextBox
    Friend WithEvents Label17 As Label

End Class
