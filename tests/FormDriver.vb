Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the main window as a user does: the form created and shown as the program creates it,
''' its controls found by name.
''' </summary>
Module FormDriver

    Function ShowMainForm() As frm_AnalyzeCertificate
        Dim form As New frm_AnalyzeCertificate
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    Function Find(Of T As Control)(form As Control, name As String) As T
        Return CType(form.Controls.Find(name, True)(0), T)
    End Function

    Function DataFile(name As String) As String
        Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", name)
    End Function

    ''' <summary>Puts the file and password into their boxes and presses the analyze button.</summary>
    Function Analyze(form As frm_AnalyzeCertificate, fileName As String, Optional password As String = "<NO PASSWORD>") As String
        Find(Of TextBox)(form, "txtCertFileName").Text = fileName
        Find(Of TextBox)(form, "txtCertPassword").Text = password
        Find(Of Button)(form, "btnX509_Properties").PerformClick()
        Return Find(Of TextBox)(form, "txtCertResult").Text
    End Function

    ''' <summary>Raises a control event through its protected On... method, as Windows Forms does.</summary>
    Sub Raise(target As Control, onMethod As String, args As EventArgs)
        Dim method = GetType(Control).GetMethod(onMethod, BindingFlags.Instance Or BindingFlags.NonPublic)
        method.Invoke(target, New Object() {args})
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Answers the next modal file dialog: types fileName into its file name box, then presses the
    ''' button with the text buttonText.
    ''' </summary>
    Sub AnswerFileDialog(fileName As String, buttonText As String)
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick,
            Sub()
                timer.Dispose()
                Dim dialog = Application.OpenForms(Application.OpenForms.Count - 1)
                For Each box In dialog.Controls.OfType(Of ComboBox)().Where(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                    box.Text = fileName
                Next
                dialog.Controls.OfType(Of Button)().First(Function(b) b.Text = buttonText).PerformClick()
            End Sub
        timer.Start()
    End Sub

End Module
