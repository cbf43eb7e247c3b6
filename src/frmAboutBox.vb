Option Strict Off
Option Explicit On

Imports System.Windows.Forms

Public Class frmAboutBox
    
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Me.Close()
    End Sub
    
    Private Sub frmAboutBox_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Description is shown twice, as the window caption and in lblTitle2, and Product feeds
        ' both lblTitle and lblJobDescr.
        Dim ref As New AssemblyInfo
        Dim Description, Product, Copyright As String

        Product = ref.Product
        Description = ref.Description
        Copyright = ref.Copyright

        ' Initialize the AboutBox to display the product information from the assembly information.
        Me.Text = Description
        lblTitle.Text = Product
        lblBT.Text = Copyright
        lblWWW.Text = "https://www.sample-vendor.example"
        lblTitle2.Text = Description
        lblJobDescr.Text = Product & " - This is FREEWARE"

        ' Two spaces separate the word from the version value.
        lblVersion.Text = "Version  " & ref.Version

        ' DoEvents processes pending window messages before Load returns.
        System.Windows.Forms.Application.DoEvents()
    End Sub

    
    Private Sub lblBT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblBT.Click

    End Sub

    Private Sub lblVersion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblVersion.Click

    End Sub

    
    Private Sub lblTitle2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblTitle2.Click

    End Sub

    
    Private Sub lblTitle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblTitle.Click

    End Sub
End Class
