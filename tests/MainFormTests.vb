Imports System.Reflection

''' <summary>
''' Each test shows a new main form and checks either a start default or one user action. Modal file
''' dialogs are answered by AnswerFileDialog, and drag, focus and mouse events are raised through
''' Raise.
''' </summary>
Public Class MainFormTests

    <Fact>
    Sub Start_ShowsUsageHelpAndDefaults()
        Using form = ShowMainForm()
            Assert.StartsWith("Supported certificate types:", Find(Of TextBox)(form, "txtCertResult").Text)
            Assert.True(Find(Of RadioButton)(form, "rdoCertDetailsAll").Checked)
            Assert.True(Find(Of RadioButton)(form, "rdoPasswd1").Checked)
            Assert.Equal("<NO PASSWORD>", Find(Of TextBox)(form, "txtCertPassword").Text)
            Assert.Equal("tomcat", Find(Of TextBox)(form, "txtCertName").Text)
            Assert.True(Find(Of CheckBox)(form, "chkWordWrap").Checked)
            Assert.True(Find(Of TextBox)(form, "txtCertResult").WordWrap)
            ' ErrorProvider1 is not public, so it is read by reflection. At start the file name
            ' box must already carry a non-empty error text.
            Dim errors = CType(form.GetType().GetProperty("ErrorProvider1", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(form), ErrorProvider)
            Assert.NotEqual("", errors.GetError(Find(Of TextBox)(form, "txtCertFileName")))
        End Using
    End Sub

    <Fact>
    Sub FolderButton_ChosenFileLandsInTheBox_CancelKeepsIt()
        Using form = ShowMainForm()
            ' The answer is armed before the click, because the dialog is modal and PerformClick
            ' returns only after the dialog has closed.
            AnswerFileDialog(DataFile("leaf.pfx"), "Open")
            Find(Of Button)(form, "btnLoadCertFile").PerformClick()
            Assert.Equal(DataFile("leaf.pfx"), Find(Of TextBox)(form, "txtCertFileName").Text)

            ' Cancelling the dialog keeps the path chosen before.
            AnswerFileDialog(DataFile("chain.pem"), "Cancel")
            Find(Of Button)(form, "btnLoadCertFile").PerformClick()
            Assert.Equal(DataFile("leaf.pfx"), Find(Of TextBox)(form, "txtCertFileName").Text)
        End Using
    End Sub

    <Fact>
    Sub DropOnFilenameBox_PlacesTheFirstPath()
        Using form = ShowMainForm()
            Dim box = Find(Of TextBox)(form, "txtCertFileName")
            ' Two paths are dropped and only the first lands in the box. DragEnter must first
            ' accept the file drop with the Copy effect.
            Dim files As New DataObject(DataFormats.FileDrop, New String() {"/certs/first.cer", "/certs/second.cer"})
            Dim drop As New DragEventArgs(files, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.None)
            Raise(box, "OnDragEnter", drop)
            Assert.Equal(DragDropEffects.Copy, drop.Effect)
            Raise(box, "OnDragDrop", drop)
            Assert.Equal("/certs/first.cer", box.Text)
        End Using
    End Sub

    <Fact>
    Sub PasswordPresets_AndPlaceholder()
        Using form = ShowMainForm()
            Dim password = Find(Of TextBox)(form, "txtCertPassword")
            Find(Of RadioButton)(form, "rdoPasswd2").Checked = True
            Assert.Equal("changeit", password.Text)
            Find(Of RadioButton)(form, "rdoPasswd1").Checked = True
            Assert.Equal("<NO PASSWORD>", password.Text)

            ' Entering the box clears the placeholder, and losing focus while it is empty puts
            ' "<NO PASSWORD>" back.
            Raise(password, "OnEnter", EventArgs.Empty)
            Assert.Equal("", password.Text)
            Raise(password, "OnLostFocus", EventArgs.Empty)
            Assert.Equal("<NO PASSWORD>", password.Text)
        End Using
    End Sub

    <Fact>
    Sub AboutPicture_OpensAboutBoxWithAssemblyValues_OkCloses()
        Using form = ShowMainForm()
            Dim picture = Find(Of PictureBox)(form, "picAbout")
            ' Hovering over the picture shows an image on it, and leaving removes it again.
            Raise(picture, "OnMouseHover", EventArgs.Empty)
            Assert.NotNull(picture.Image)
            Raise(picture, "OnMouseLeave", EventArgs.Empty)
            Assert.Null(picture.Image)

            Raise(picture, "OnClick", EventArgs.Empty)
            Dim about = Application.OpenForms.OfType(Of frmAboutBox)().Single()
            Dim program = GetType(frm_AnalyzeCertificate).Assembly
            Assert.Equal(form.Text, Find(Of Label)(about, "lblTitle").Text)
            Assert.Equal(program.GetCustomAttribute(Of AssemblyDescriptionAttribute)().Description, about.Text)
            Assert.Equal(program.GetCustomAttribute(Of AssemblyCopyrightAttribute)().Copyright, Find(Of Label)(about, "lblBT").Text)
            Assert.Equal("Version  " & program.GetName().Version.ToString(), Find(Of Label)(about, "lblVersion").Text)

            ' OK must dispose the About box, not only hide it.
            Find(Of Button)(about, "cmdOK").PerformClick()
            Assert.True(about.IsDisposed)
        End Using
    End Sub

End Class
