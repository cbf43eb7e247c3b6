' Provides small Windows Forms helpers: file dialogs that open in the application folder, a
' comparer that sorts case-insensitively in descending order, UTF-8 Base64 conversion and a switch
' between masked and plain text in a text box. The classes share no state, and each dialog method
' builds a new dialog, shows it modally and returns the chosen path.
Option Strict On

Imports System.IO
Imports Microsoft.Win32
Imports System.Windows.Forms
Imports System.Collections
Imports System.Security.Cryptography

Imports System.Text

Public Class cls_SelfmadeClass
    Public Function SaveFileName(ByVal FilePattern As String) As String
        Dim arDlg As New SaveFileDialog
        With arDlg
            .InitialDirectory = mdl_X509certificate.AppPath()
            .Filter = FilePattern
            .FilterIndex = 1
            ' RestoreDirectory puts the process working directory back after the dialog closes, so
            ' relative paths elsewhere keep working.
            .RestoreDirectory = True
            ' The dialog result is ignored, so a caller that needs to detect Cancel must check the
            ' returned name itself.
            .ShowDialog()
        End With
        Return arDlg.FileName
    End Function
    Public Function GetFileName(ByVal FilePattern As String) As String
        Dim arDlg As New OpenFileDialog
        With arDlg
            .InitialDirectory = mdl_X509certificate.AppPath()
            .Filter = FilePattern
            .Title = "Select specified file..."
            .FilterIndex = 1
            .RestoreDirectory = True
            .ShowDialog()
        End With
        Return arDlg.FileName
    End Function
    Public Function PutFileName() As String
        Dim arDlg As New SaveFileDialog
        With arDlg
            .InitialDirectory = mdl_X509certificate.AppPath()
            .Filter = "TXT-Dateien (*.TXT)|*.TXT|Alle (*.*)|*.*"
            .Title = "Textdatei angeben..."
            .FilterIndex = 1
            .RestoreDirectory = True
            .ShowDialog()
        End With
        Return arDlg.FileName
    End Function
    Public Class myReverserClass
        Implements IComparer

        ''' <summary>
        ''' Swapping x and y turns an ascending case-insensitive order into a descending one: for
        ''' "a" and "B" it returns Compare("B","a"), which is positive, so "B" sorts before "a".
        ''' </summary>
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Return New CaseInsensitiveComparer().Compare(y, x)
        End Function 'IComparer.Compare

    End Class

End Class

Public Class Crypto

    Public Function base64Encode(sData As String) As String
        Try
            Dim encData_byte(sData.Length - 1) As Byte
            ' The text becomes UTF-8 bytes and then Base64, so "A" (one byte, 0x41) encodes to
            ' "QQ==".
            encData_byte = System.Text.Encoding.UTF8.GetBytes(sData)
            Dim encodedData As String = System.Convert.ToBase64String(encData_byte)

            Return encodedData

        Catch ex As Exception
            Throw New Exception("Error in base64Encode" & ex.Message)
        End Try
    End Function
    Public Function base64Decode(sData As String) As String
        Try
            Dim encoder As New System.Text.UTF8Encoding()
            Dim utf8Decode As System.Text.Decoder = encoder.GetDecoder()

            ' Input that is not valid Base64 throws here and is rethrown with the method name
            ' prefixed to the message.
            Dim todecode_byte As Byte() = System.Convert.FromBase64String(sData)
            ' The character count is computed first so that the buffer is exactly as long as the
            ' decoded text.
            Dim charCount As Integer = utf8Decode.GetCharCount(todecode_byte, 0, todecode_byte.Length)
            Dim decoded_char(charCount - 1) As Char
            utf8Decode.GetChars(todecode_byte, 0, todecode_byte.Length, decoded_char, 0)
            Dim result As New String(decoded_char)

            Return result

        Catch ex As Exception
            Throw New Exception("Error in base64Decode" & ex.Message)
        End Try
    End Function
    Public Sub HidePasswdDialog(ByVal func As Boolean, ByVal chkDialog As TextBox)
        ' True shows the text in clear; False masks each character with "w" drawn in the Wingdings
        ' symbol character set.
        If func = True Then
            chkDialog.PasswordChar = ControlChars.NullChar
            chkDialog.Font = New Font("Microsoft Sans Serif", 8.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Else
            chkDialog.PasswordChar = "w"c
            chkDialog.Font = New Font("Wingdings", 8.25!, FontStyle.Regular, GraphicsUnit.Point, CType(2, Byte))
            chkDialog.PasswordChar = "w"c
        End If
    End Sub

End Class
