' Helpers for a Windows Forms UI that toggle the wait cursor.
Imports System
Imports System.Windows.Forms
Module modSELFMADE

    Public Sub SetHourglass(ByVal fShowHourGlass As Boolean)

        ' Pending messages are processed first so the UI can repaint before the cursor changes.
        Call FA_DoEvents()
        If (fShowHourGlass) Then
            Cursor.Current = Cursors.WaitCursor
        Else
            Cursor.Current = Cursors.Default
        End If

    End Sub

    Public Sub FA_DoEvents()
        Try
            Application.DoEvents()
        Catch ex As Exception
        End Try
    End Sub



End Module
