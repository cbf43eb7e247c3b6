' Helpers for a tool that compares exported definition text files against a reference export,
' writes its findings to result files, reads settings from config files, looks up Java files on
' remote machines and handles X.509 certificates. ReadReferenceDataFile loads the reference file
' into an array of lines. ReadFormsBlock then takes out the record for one named form and marks
' the taken lines as "-record deleted-". CheckIsFormLink and FindReferenceValue search that
' record, and SaveTempFile writes out the lines that were not taken. Findings build up in
' ListResult strings and are flushed by SaveResultFile or WriteToFile. Record lines carry a
' 16-character label such as "name           :" followed by a space, so Mid(line, 18) gives the
' value.
Option Explicit On
Option Infer Off
Imports System.Runtime.InteropServices
Imports System.IO
Imports System
Imports System.Security.Cryptography.X509Certificates

Friend Module mdl_X509certificate
    ''' <summary>
    ''' Win32 ANSI entry point that writes lpString as the value of lpKeyName in section
    ''' lpApplicationName of the INI file lplFileName.
    ''' </summary>
    Public Declare Function WritePrivateProfileString Lib "Kernel32" _
    Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String,
                                        ByVal lpKeyName As String,
                                        ByVal lpString As String, ByVal lplFileName As String) As Long

    Public MsgFlag As Short
    Public ProtocolType As String

    Dim m_MAPISession As Long

    Public pickFolderFlg As Boolean
    Public GeneralCancel As Boolean

    ''' <summary>
    ''' Text of findings gathered during a run; SaveResultFile appends it to the result file and may
    ''' then clear it.
    ''' </summary>
    Public ListResult As String
    Public ListResultSum As String
    Public ListResultFound As Boolean
    Public ZeileCustomStatus As Boolean

    ''' <summary>
    ''' Growth step for ReDim Preserve, so line arrays grow in blocks of 1000 slots instead of one
    ''' slot per line.
    ''' </summary>
    Public Const incrRedim As Long = 1000

    Public BINPath As String
    Public HOMEPath As String
    Public DevEnviron As Boolean


    Dim objOutlookFolderItem


    ''' <summary>
    ''' Folder of the running assembly without a trailing separator, for example "C:\Tool\BIN\x.exe"
    ''' gives "C:\Tool\BIN".
    ''' </summary>
    Public Function AppPath() As String
        Dim Pfad As String = System.Reflection.Assembly.GetExecutingAssembly.Location
        Return Mid$(Pfad, 1, InStrRev(Pfad, System.IO.Path.DirectorySeparatorChar) - 1)
    End Function

    Public Function ARlicInfo(ByVal MailTo_Body As String, ByVal sString As String) As String
        Dim sTemp As String
        ARlicInfo = ""

        ' Only the first place the key appears is used, and it may match anywhere in the body,
        ' including inside a longer word.
        If InStr(MailTo_Body, sString) > 0 Then
            ' Skips the key and one separator character, then takes the text up to the next CRLF
            ' or the end. With "Server: db one" and key "Server" this gives "db one", which is
            ' then quoted.
            sTemp = Mid(MailTo_Body, InStr(MailTo_Body, sString) + Len(sString) + 1).Trim
            ARlicInfo = Left(sTemp, InStr(sTemp & vbCrLf, vbCrLf) - 1).Trim
        End If

        'If plusquotes, don't forget to add quotes around the mailTo parameters when database name contains spaces
        If InStr(ARlicInfo, " ") > 0 Or ARlicInfo = "" Then
            ' An empty result also becomes a pair of quote characters, so the parameter is still
            ' present when it is passed on.
            ARlicInfo = Chr(34) & ARlicInfo & Chr(34)
        End If
    End Function

    ''' <summary>
    ''' Walks a path such as "/Box|Desc/Inbox/Sub" one segment at a time. The first segment may be a
    ''' name and a Description joined by "|". When the folder found by name has a different
    ''' Description, the top-level folders are searched for that Description. Without a "|", sName
    ''' stays empty, so a folder whose Description is not empty is swapped for the first top-level
    ''' folder with an empty Description, if there is one. Each later segment goes one folder
    ''' deeper.
    ''' </summary>
    Public Sub OpenFolder(ByVal sSpecFolder As String, ByVal objNS As Object, ByRef objFolder As Object)

        Dim i&
        Dim sDir$
        Dim sName As String = ""

        On Error GoTo L0

        Dim IsItAfirstLoop As Boolean
        IsItAfirstLoop = True

        ' Leading slashes are removed first, so that the first split gives the top-level folder
        ' name and not an empty segment.
        Do While InStr(sSpecFolder, "/") = 1
            sSpecFolder = Mid(sSpecFolder, 2)   ' remove leading "/"
        Loop
        ' Initialize folder and iterate: sSpecFolder = remaining part
        Do While sSpecFolder <> ""
            If InStr(sSpecFolder, "/") > 0 Then
                sDir = Mid(sSpecFolder, 1, InStr(sSpecFolder, "/") - 1)   ' top level, before "/"
                sSpecFolder = Mid(sSpecFolder, InStr(sSpecFolder, "/") + 1)   ' remaining part
            Else
                sDir = sSpecFolder
                sSpecFolder = ""
            End If

            If IsItAfirstLoop = True Then
                IsItAfirstLoop = False
                If InStr(sDir, "|") > 0 Then
                    sName = Mid(sDir, InStr(sDir, "|") + 1)
                    sDir = Left(sDir, InStr(sDir, "|") - 1)
                End If
                ' Set folder reference to MAPI NameSpace folder item
                objFolder = objNS.Folders(sDir)
                If objFolder.Description <> sName Then
                    For i& = 1 To objNS.Folders.Count
                        If objNS.Folders.Item(i&).Description = sName Then
                            objFolder = objNS.Folders.Item(i&)
                            Exit For
                        End If
                    Next i&
                End If
            Else
                ' When the subfolder does not exist, this assignment raises &H8004010F. The
                ' handler adds the folder and assigns it to objFolder, and Resume Next then
                ' continues after this line, so missing parts of the path are created as the walk
                ' goes on.
                objFolder = objFolder.Folders(sDir)
            End If
        Loop
        Exit Sub

L0:
        ' Only these two error numbers are resumed. For any other error the handler ends without
        ' Resume, so the walk stops and objFolder keeps its last value.
        If Err.Number = &H8004010F Then ' does not exist yet
            objFolder = objFolder.Folders.Add(sDir)
            Resume Next
        ElseIf Err.Number = 424 Then
            Resume Next
        End If
    End Sub

    ''' <summary>
    ''' Sets every item to the same checked state and then selects the first item; an empty list is
    ''' left without a selection.
    ''' </summary>
    Public Sub SelectCheckList(ByVal setCheckedListBox As CheckedListBox, ByVal IndexFlag As Boolean)

        Dim i As Long

        For i = 0 To setCheckedListBox.Items.Count - 1
            setCheckedListBox.SetItemChecked(i, IndexFlag)
        Next

        If setCheckedListBox.Items.Count > 0 Then setCheckedListBox.SetSelected(0, 1)

    End Sub

    Public Function GetHOMEPath() As String

        GetHOMEPath = ""
        ' The startup path is upper-cased, so "\BIN" also matches a "\bin" folder. For example
        ' "C:\APP\BIN\DEBUG" gives "C:\APP". Without "\BIN" in the path, InStr returns 0 and Left
        ' gets a length of -1, which raises ArgumentException.
        GetHOMEPath = Left(GetStartupPath, InStr(GetStartupPath, System.IO.Path.DirectorySeparatorChar & "BIN") - 1) 'vb.net

    End Function

    Public Function GetStartupPath() As String
        Return UCase(Application.StartupPath)
    End Function

    Public Function TrimValue(ByVal Wert As Long, ByVal WertLen As Long) As String

        ' Pads Wert on the left to the digit count of WertLen, so the columns line up. For example
        ' Wert 7 with WertLen 1234 gives "   7".
        TrimValue = Wert.ToString.PadLeft(Len(WertLen.ToString))

    End Function

    ''' <summary>
    ''' Reads one trimmed line. When cnt is zero or more, each line that contains "begin " moves the
    ''' progress bar on by one. Callers pass -1 to turn this off.
    ''' </summary>
    Public Function LineInputString(ByVal fn As Short, ByRef cnt As Long, pgb As ProgressBar) As String

        LineInputString = ""

        If (EOF(fn) = False) Then

            LineInputString = LineInput(fn).Trim

            If InStr(LineInputString, "begin ") > 0 And cnt >= 0 Then
                cnt = cnt + 1
                ' Raises Maximum first, so setting Value never goes past the bar's range when
                ' there are more records than expected.
                If pgb.Maximum < cnt Then
                    pgb.Maximum = cnt
                End If
                pgb.Value = cnt
            End If
        Else
            ' At end of file it returns "}", which is the block end that the record loops look
            ' for, so those loops stop there instead of reading past the end.
            LineInputString = "}"
        End If

    End Function

    ''' <summary>
    ''' Looks through ZeilenOrg up to maxOrgNo for the header line whose value equals
    ''' FormNameCustom. It then scans that record up to "end" for a line equal to ZeileCustom. Lines
    ''' with the labels timestamp, owner, export-version, enable or last-changed also count as a
    ''' match, so these metadata lines are never reported as differences. It returns and sets
    ''' FormStatus True on the first match.
    ''' </summary>
    Public Function CheckIsFormLink(ByVal FormNameCustom As String,
                                ByVal ZeileCustom As String,
                                ByRef FormStatus As Boolean,
                                pgb As ProgressBar,
                                ByRef maxOrgNo As Long,
                                ByRef ZeilenOrg() As String,
                                ByRef ZeilenCustom As String()) As Boolean
        Dim s As Long = -1
        Dim ZeileTmp As String = ""

        FormStatus = False
        Do While (s < maxOrgNo And FormStatus = False)
            s = s + 1

            If s > UBound(ZeilenOrg) Then Exit Do

            ZeileTmp = Mid(ZeilenOrg(s), 18)

            ' "NOTHING FOUND" is the single entry that ReadFormsBlock leaves when it finds no
            ' record, so the search ends here.
            If ZeilenOrg(s) = "NOTHING FOUND" Then Exit Do

            If ZeileTmp = FormNameCustom Then
                Do While ZeileTmp <> "end"
                    s = s + 1
                    If s > UBound(ZeilenOrg) Then Exit Do

                    ZeileTmp = ZeilenOrg(s)

                    If ZeileTmp = ZeileCustom Or
                                InStr(ZeileTmp, "timestamp      :") > 0 Or
                                InStr(ZeileTmp, "owner          :") > 0 Or
                                InStr(ZeileTmp, "export-version :") > 0 Or
                                InStr(ZeileTmp, "enable         :") > 0 Or
                                InStr(ZeileTmp, "last-changed   :") > 0 Then
                        FormStatus = True
                        Exit Do
                    End If
                Loop
            End If

        Loop

        Return FormStatus

    End Function

    ''' <summary>
    ''' Finds, inside the reference schema of FormNameCustom, the BlockName block whose name equals
    ''' oNameCustom, and returns that block's id and name. The search runs only when one of the two
    ''' check boxes is checked. Otherwise it passes over every line and ends with both outputs
    ''' empty.
    ''' </summary>
    Public Sub FindReferenceValue(ByVal FormNameCustom As String, ByVal BlockName As String, ByVal oNameCustom As String, ByRef oIDnoOrg As String, ByRef oNameOrg As String,
                                  ByRef maxOrgNo As Long, ByRef ZeilenOrg() As String,
                                  ByVal IdCustRange As CheckState, ByVal FormPreFix As CheckState)
        Dim s As Long = -1

        oIDnoOrg = String.Empty
        oNameOrg = String.Empty

        Do While s < maxOrgNo

            s = s + 1

            If s > UBound(ZeilenOrg) Then Exit Do

            Dim ZeileTmp As String

            ZeileTmp = ZeilenOrg(s)

            Application.DoEvents()

            If ZeileTmp = "begin schema" And (IdCustRange = CheckState.Checked Or FormPreFix = CheckState.Checked) Then
                s = s + 1

                If s > UBound(ZeilenOrg) Then Exit Do

                ZeileTmp = Mid(ZeilenOrg(s), 18)

                If ZeileTmp = FormNameCustom Then

                    ' After the schema header matches, scanning goes on over the following lines
                    ' until a block with the wanted name turns up or the array ends.
                    Do While oNameOrg <> oNameCustom

                        s = s + 1

                        If s > UBound(ZeilenOrg) Then Exit Do

                        ZeileTmp = ZeilenOrg(s)
                        Application.DoEvents()

                        If ZeileTmp = BlockName Then

                            Do While ZeileTmp <> "}"
                                s = s + 1
                                If s > UBound(ZeilenOrg) Then Exit Do
                                ZeileTmp = ZeilenOrg(s)
                                Application.DoEvents()

                                ' Left up to and including the first colon gives just the label.
                                ' For example "id             : 42" is compared as "id
                                ' :", and Mid from 18 then gives "42".
                                If Left(ZeileTmp, InStr(ZeileTmp, ":")) = "id             :" Then
                                    oIDnoOrg = Mid(ZeileTmp, 18)
                                ElseIf Left(ZeileTmp, InStr(ZeileTmp, ":")) = "name           :" Then
                                    oNameOrg = Mid(ZeileTmp, 18)
                                End If
                            Loop

                            If oNameOrg = oNameCustom Then
                                Exit Do
                            End If
                        End If
                    Loop

                End If

            End If

            If oNameOrg = oNameCustom Then
                Exit Do
            End If

        Loop

        ' A partial hit, such as an id read from a block with another name, is discarded, so
        ' callers get either both values or two empty strings.
        If oNameOrg <> oNameCustom Then
            oIDnoOrg = String.Empty
            oNameOrg = String.Empty
        End If

    End Sub

    ''' <summary>
    ''' Builds a per-user registry key from a fixed version digit, the product version and the
    ''' processor count, and passes it with the range 10 to 20 to RegClass.CheckApplUseCount. When
    ''' that returns False, the user is shown an expiration message and the application is asked to
    ''' exit.
    ''' </summary>
    Public Sub InitTimeBomb()
        Dim Vers As String = "6" 'or any other test version
        Dim hdl As String = "HKEY_CURRENT_USER"
        Dim key As String = "SOFTWARE\Classes\AppX" & Vers &
                            "c73dmc5dc" & Application.ProductVersion &
                            "a27wpzdcxvp" & System.Environment.ProcessorCount.ToString & "\Application"
        Dim minrange As Integer = 10
        Dim maxrange As Integer = 20
        Dim newreg As New RegClass
        If newreg.CheckApplUseCount(hdl, key, minrange, maxrange) Then
            Console.WriteLine("Appl. start is in range.")
        Else
            Console.WriteLine("Appl. start is out of in range.")
            Dim Msg As String = "This application has reached the expiration date." & vbCrLf
            MsgBox(Msg, MsgBoxStyle.Exclamation, "Expiration message")
            ' Application.Exit only asks the message loops to end, so the caller's code after this
            ' call still runs until the message loop stops.
            Application.Exit()
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Reads the workflow export FileNameTmp line by line. For each record whose name equals
    ''' LinkNameCustom without its last character, it reads the record's enable value. When the
    ''' severity is 10 or more and both this link and the caller's link are enabled, it adds an
    ''' error to ListResult, increments WFduplicates and appends the result to FileNameTmp4.
    ''' </summary>
    Public Sub CheckDuplicateWorkflows(ByVal SeverityLevel As Short,
                                       ByVal LinkNameCustom As String,
                                       ByVal FileNameTmp As String,
                                       pgb As ProgressBar,
                                       ByRef LinkEnabledStatus As Boolean,
                                       ByRef ListResult As String,
                                       ByRef WFduplicates As Long,
                                       ByRef DuplLinkFound As Boolean,
                                       ByVal FileNameTmp4 As String)

        Dim ZeileTmp As String
        Dim fn As Short
        Dim fno As Boolean = False
        Dim s As Long

        If FileNameTmp.Length > 0 Then

            fn = FreeFile()

            FileOpen(fn, FileNameTmp, OpenMode.Input)

            On Error GoTo L1

            Do While EOF(fn) = False
                ' s is reset to -1 before each read so LineInputString does not move the progress
                ' bar for this file.
                s = -1
                ZeileTmp = Mid(LineInputString(fn, s, pgb), 18)

                ' The last character of LinkNameCustom is dropped before comparing; for example
                ' "LinkA;" is compared as "LinkA". An empty name makes Left raise an error, which
                ' the handler turns into Resume Next.
                If ZeileTmp = Left(LinkNameCustom, Len(LinkNameCustom) - 1) Then
                    Do While ZeileTmp <> "end" And EOF(fn) = False
                        s = -1
                        ZeileTmp = LineInputString(fn, s, pgb)

                        If InStr(ZeileTmp, "enable         :") > 0 Then
                            ' CBool turns the text after the colon into a flag; for example ": 1"
                            ' gives True and ": 0" gives False.
                            fno = CBool(Mid(ZeileTmp, InStr(ZeileTmp, ":") + 1))
                        End If

                        If SeverityLevel >= 10 And LinkEnabledStatus = True And
                            fno = True Then

                            ListResult = ListResult & "<ERROR> Two activated Active Link / Filter name: " & LinkNameCustom & vbCrLf
                            WFduplicates = WFduplicates + 1
                            DuplLinkFound = True
                            ListResultFound = True

                            ' ListResult is ByRef here and shadows the module field, so clearing
                            ' it after the write also empties the caller's string.
                            SaveResultFile(True, FileNameTmp4, ListResult)

                            Exit Do

                        End If
                    Loop

                End If
            Loop
            FileClose(fn)

        End If

        Exit Sub
L1:
        ' Error 7 appends the pending results to the result file and retries the failing
        ' statement. Any other error while reading continues with the next statement.
        If Err.Number = 7 Then
            WriteToFile(1, FileNameTmp4, ListResultSum & ListResult)
            Resume
        ElseIf Err.Number > 0 Then
            Resume Next
        End If

    End Sub

    ''' <summary>
    ''' Copies the BlockName record for FormNameCustom from ZeilenOrgDefFile into ZeilenOrg, with
    ''' maxOrgNo as the last index used. The form must be listed in ZeilenHeaderOrg, or the call
    ''' returns and leaves both arrays as they were. The static iStart keeps the scan position
    ''' between calls, so each search goes on from the previous hit. When it reaches the end it
    ''' wraps to the start and stops at the point where the previous search began.
    ''' </summary>
    Public Sub ReadFormsBlock(ByVal FormNameCustom As String, ByVal BlockName As String,
                              ByVal FileNameTmp As String, pgb As ProgressBar,
                              ByRef maxOrgNo As Long, ByRef ZeilenHeaderOrg() As String, ByRef ZeilenOrg() As String, ByRef ZeilenOrgDefFile() As String,
                              ByVal FileNameTmp4 As String)

        Static iLast As Long
        Static iStart As Long
        Dim iEnd As Long

        Dim Zeile As String = ""
        Dim FoundOrgFormPart As Boolean = False
        Dim x1 As Long
        Dim x2 As Long

        Dim foundHeader As Boolean = False

        Try
            For x2 = 0 To UBound(ZeilenHeaderOrg)
                If FormNameCustom = ZeilenHeaderOrg(x2) Then
                    foundHeader = True
                    Exit For
                End If
            Next

            If foundHeader = False Then
                Exit Sub
            End If

            ' On the very first call the scan starts before index 0. On later calls iLast keeps
            ' the starting point, which becomes iEnd after a wrap.
            If iStart = 0 Then
                iStart = -1
            Else

                'Should never happening, but just in case
                If iStart >= UBound(ZeilenOrgDefFile) Then
                    iStart = -1
                Else
                    iLast = iStart
                End If
            End If
            maxOrgNo = -1

            iEnd = UBound(ZeilenOrgDefFile)

            Do While iStart <= iEnd

                iStart = iStart + 1

                If iStart >= UBound(ZeilenOrgDefFile) Then
                    iStart = iStart - 1
                    Exit Do
                End If

                Zeile = ZeilenOrgDefFile(iStart)

                Application.DoEvents()

                ' A block is accepted only if the line right after BlockName carries
                ' FormNameCustom as its value. Otherwise maxOrgNo goes back to -1 and the scan
                ' looks for the next BlockName line.
                If Zeile = BlockName Then

                    maxOrgNo = maxOrgNo + 1
                    If UBound(ZeilenOrg) <= maxOrgNo Then
                        ReDim Preserve ZeilenOrg(maxOrgNo + incrRedim)
                    End If
                    ZeilenOrg(maxOrgNo) = ZeilenOrgDefFile(iStart)

                    Debug.Print("ZeileTmp: " & Zeile & "/" & BlockName)

                    Do While iStart <= iEnd
                        iStart = iStart + 1
                        If iStart >= UBound(ZeilenOrgDefFile) Then
                            iStart = iStart - 1
                            Exit Do
                        End If

                        maxOrgNo = maxOrgNo + 1
                        If UBound(ZeilenOrg) <= maxOrgNo Then
                            ReDim Preserve ZeilenOrg(maxOrgNo + incrRedim)
                        End If
                        ZeilenOrg(maxOrgNo) = ZeilenOrgDefFile(iStart)

                        Application.DoEvents()

                        If Mid(ZeilenOrg(maxOrgNo), 18) = FormNameCustom Then
                            FoundOrgFormPart = True
                            ' Each matching header line flushes and clears the module-level
                            ' ListResult into FileNameTmp4.
                            SaveResultFile(True, FileNameTmp4, ListResult)
                            Debug.Print("FormNameCustom: " & FormNameCustom & "/" & ZeilenOrg(maxOrgNo))
                        Else

                            If FoundOrgFormPart = False Then
                                maxOrgNo = -1
                                Exit Do
                            End If
                        End If

                        If FoundOrgFormPart = True Then
                            If ZeilenOrg(maxOrgNo) = "end" Then
                                Exit Do
                            End If
                        End If

                    Loop

                End If

                ' When the end of the array is reached, the scan wraps to index -1 and the limit
                ' is set to where this search began, so no line is scanned twice.
                If iStart >= UBound(ZeilenOrgDefFile) Then
                    iStart = -1
                    iEnd = iLast
                End If

                If FoundOrgFormPart = True Then
                    Exit Do
                End If

            Loop

            ' Cuts off the unused empty slots left by the growth in blocks of incrRedim, so
            ' UBound(ZeilenOrg) matches the real record.
            SuppressEmptyVarFields(ZeilenOrg, UBound(ZeilenOrg))

            ' Marks the copied lines as used so later calls skip them and SaveTempFile leaves them
            ' out. For example, a block at index 100 that ends at 120 gives maxOrgNo 20 and marks
            ' 100 to 120. When nothing was found, maxOrgNo is -1 and the loop runs zero times.
            For x1 = iStart - maxOrgNo To iStart
                ZeilenOrgDefFile(x1) = "-record deleted-"
            Next

            ' With two lines or fewer the result is replaced by the single "NOTHING FOUND" entry
            ' that CheckIsFormLink stops on.
            If UBound(ZeilenOrg) <= 1 Then
                ReDim ZeilenOrg(0)
                ZeilenOrg(0) = "NOTHING FOUND"
            End If

        Catch ex As Exception
            Debug.Print(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Reads the file twice. The first pass counts the lines so the array can be sized once, with
    ''' incrRedim to spare, and the second pass fills it. A literal -1 is passed for the ByRef
    ''' counter, so the progress bar stays untouched.
    ''' </summary>
    Public Sub ReadReferenceDataFile(ByVal FileName As String,
                                     pgb As ProgressBar,
                                     ByRef ZeilenOrgDefFile() As String)
        Dim fn As Short
        Dim zeile As String = ""
        Dim maxOrgNoReferenceFile As Long

        ' Resets the array to one empty element before loading.
        ReDim Preserve ZeilenOrgDefFile(0)
        ZeilenOrgDefFile(0) = ""

        Try

            fn = FreeFile() 'vb.net

            FileOpen(fn, FileName, OpenMode.Input)

            Debug.Print("Counting reference data records...")
            Do While EOF(fn) = False
                maxOrgNoReferenceFile = maxOrgNoReferenceFile + 1
                zeile = LineInputString(fn, -1, pgb)
            Loop

            If UBound(ZeilenOrgDefFile) <= maxOrgNoReferenceFile Then
                ReDim Preserve ZeilenOrgDefFile(maxOrgNoReferenceFile + incrRedim)
            End If

            FileClose(fn)
            Debug.Print("Counting refernce data records...ready")

            fn = FreeFile() 'vb.net
            FileOpen(fn, FileName, OpenMode.Input)

            Debug.Print("Loading reference data into memory...")
            Dim x As Long
            ' For a 3-line file the count is 3 and the array has 1004 slots. Indexes 0 to 2 are
            ' filled, EOF ends the loop, and SuppressEmptyVarFields then trims the array to the
            ' last non-empty line.
            For x = 0 To maxOrgNoReferenceFile
                ZeilenOrgDefFile(x) = LineInputString(fn, -1, pgb)
                If EOF(fn) Then
                    Exit For
                End If
            Next

            SuppressEmptyVarFields(ZeilenOrgDefFile, maxOrgNoReferenceFile)

            FileClose(fn)
            Debug.Print("Loading reference data into memory...ready")

        Catch ex As Exception
            FileClose(fn)
            Debug.Print(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Walks back from maxDefFileNo to the last element that is neither Nothing nor empty, because
    ''' "=" Nothing is also true for "". It then shrinks the array to end there. If every element is
    ''' empty the array is left unchanged. maxDefFileNo must be a valid index.
    ''' </summary>
    Public Sub SuppressEmptyVarFields(ByRef ZeilenDefFile() As String, ByVal maxDefFileNo As Long)
        Dim z As Long
        For z = maxDefFileNo To 0 Step -1
            If ZeilenDefFile(z) = Nothing Then

            Else
                ReDim Preserve ZeilenDefFile(z)
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' func 0 creates or overwrites the file and 1 appends to it. Any other value leaves fn
    ''' unopened, so PrintLine raises an error.
    ''' </summary>
    Public Sub WriteToFile(ByVal func As Short, ByVal FileName As String, ByVal ListResult As String)

        Dim fn As Short
        fn = FreeFile()

        If func = 0 Then
            'create empty text file
            FileOpen(fn, FileName, OpenMode.Output)
        ElseIf func = 1 Then
            'append
            FileOpen(fn, FileName, OpenMode.Append)
        End If
        PrintLine(fn, ListResult)
        FileClose(fn)

    End Sub

    Public Function GetDirectoryName(ByRef FileName As String) As String
        ' Keeps everything up to and including the last backslash; a name without a backslash
        ' gives "".
        GetDirectoryName = Left(FileName, InStrRev(FileName, "\"))
    End Function

    Public Sub SaveTempFile(ByVal flag As Boolean, ByVal FileName As String, ByRef ZeilenOrgDefFile() As String)
        Dim z As Long

        ' Writes either on request or once the array has more than 10000 slots, so large reference
        ' data is written out in chunks. Lines marked "-record deleted-" are skipped, and the
        ' array is then reset to a single slot.
        If flag = True Or UBound(ZeilenOrgDefFile) > 10000 Then
            Dim fn As Short
            fn = FreeFile()
            FileOpen(fn, FileName, OpenMode.Append)
            For z = 0 To UBound(ZeilenOrgDefFile)
                If ZeilenOrgDefFile(z) <> "-record deleted-" Then
                    PrintLine(fn, ZeilenOrgDefFile(z))
                End If
            Next
            FileClose(fn)
            ReDim ZeilenOrgDefFile(0)
        End If

    End Sub

    Public Sub SaveResultFile(ByVal ClrFlag As Boolean, ByVal FileName As String, ByRef ListResult As String)

        Try

            If Len(ListResult) > 0 Then
                ' Drops one trailing CRLF because PrintLine adds its own line end. For example "a"
                ' & vbCrLf has length 3, InStrRev finds the CRLF at 2, which is 3 - 1, and only
                ' "a" is written.
                If InStrRev(ListResult, vbCrLf) = Len(ListResult) - 1 Then
                    ListResult = Left(ListResult, Len(ListResult) - 2)
                End If

                Dim fn As Short = FreeFile()
                FileOpen(fn, FileName, OpenMode.Append)
                PrintLine(fn, ListResult)
                FileClose(fn)

                If ClrFlag = True Then
                    ListResult = ""
                End If
            End If

        Catch ex As Exception
            ' If writing fails, the pending text is discarded rather than kept for a retry.
            ListResult = ""
        End Try

    End Sub

    ''' <summary>
    ''' Returns the value that follows ParameterName on the first non-comment line containing it.
    ''' The name must include its own separator. For example "port=" on the line port = "8080" # x
    ''' gives 8080. With "&lt;port&gt;" the line &lt;port&gt;8080&lt;/port&gt; also gives 8080. When
    ''' nothing is found, the file can't be read or the value is empty, it returns "-9999" if bolNum
    ''' is set and "" if not.
    ''' </summary>
    Public Function GetConfigValue(bolNum As Boolean, ConfigFile As String, ParameterName As String) As String

        Dim fn As Short
        Dim ZeileTmp As String = String.Empty

        Try
            fn = FreeFile()
            FileOpen(fn, ConfigFile, OpenMode.Input)

            Do While EOF(fn) = False

                'read line from config file and remove leading spaces
                ZeileTmp = LineInput(fn).Trim

                Do While InStr(ZeileTmp, "  ") > 0
                    ZeileTmp = Replace(ZeileTmp, "  ", " ")
                Loop

                ' Doubled spaces are collapsed and " =" becomes "=" first, so "port   = 1" and
                ' "port=1" both match the name "port=".
                ZeileTmp = Replace(ZeileTmp, " =", "=")

                If InStr(ZeileTmp, ParameterName) > 0 And
                    Left(ZeileTmp, 1) <> "#" Then ' a comment line

                    ZeileTmp = Mid(ZeileTmp, InStr(ZeileTmp, ParameterName)).Trim
                    ZeileTmp = Mid(ZeileTmp, ParameterName.Length + 1).Trim

                    If InStr(ZeileTmp, " ") > 0 Then
                        ZeileTmp = Left(ZeileTmp, InStr(ZeileTmp, " ") - 1)
                    End If

                    ZeileTmp = Replace(ZeileTmp, Chr(34), "")

                    If InStr(ZeileTmp, " ") > 0 Then
                        ZeileTmp = Left(ZeileTmp, InStr(ZeileTmp, " ") - 1).Trim
                    End If

                    If InStr(ZeileTmp, "</") > 0 Then
                        ZeileTmp = Left(ZeileTmp, InStr(ZeileTmp, "</") - 1).Trim
                    End If

                    If InStr(ZeileTmp, "/>") > 0 Then
                        ZeileTmp = Left(ZeileTmp, InStr(ZeileTmp, "/>") - 1).Trim
                    End If

                    Exit Do

                Else
                    ' Each line that does not match resets the result to the default, so the
                    ' default is what remains when no line matches.
                    If bolNum Then
                        ZeileTmp = "-9999"
                    ElseIf bolNum = False Then
                        ZeileTmp = String.Empty
                    End If
                End If

            Loop

        Catch ex As Exception
            If bolNum Then
                ZeileTmp = "-9999"
            ElseIf bolNum = False Then
                ZeileTmp = String.Empty
            End If

        Finally
            FileClose(fn)

            If ZeileTmp = Nothing And bolNum = True Then
                ZeileTmp = "-9999"
            ElseIf ZeileTmp = Nothing And bolNum = False Then
                ZeileTmp = String.Empty
            End If
        End Try

        Return ZeileTmp

    End Function

    ''' <summary>
    ''' Requires the administrative share \\computer\c$ to be reachable, otherwise returns False and
    ''' leaves the outputs alone. On entry javaFileVersion names the folder under Java, and on
    ''' return it holds the file version. On any error the three outputs get placeholder texts and
    ''' the result stays False.
    ''' </summary>
    Public Function GetJavaVersion(ByVal strComputer As String,
                                   ByRef javaFileName As String,
                                   ByRef javaFileModified As String,
                                   ByRef javaFileVersion As String) As Boolean
        Dim Path As String
        Dim Dir As String
        Dim fs As Object
        Dim objFile As Object

        Try

            If System.IO.Directory.Exists(System.IO.Path.DirectorySeparatorChar & System.IO.Path.DirectorySeparatorChar & strComputer & System.IO.Path.DirectorySeparatorChar & "c$") = False Then
                Return False
            End If

            Dir = "Java" & System.IO.Path.DirectorySeparatorChar & javaFileVersion & System.IO.Path.DirectorySeparatorChar & "bin" & System.IO.Path.DirectorySeparatorChar

            ' If syswow64 is missing, "Program Files" is searched; otherwise "Program Files
            ' (x86)".
            If System.IO.Directory.Exists(System.IO.Path.DirectorySeparatorChar & System.IO.Path.DirectorySeparatorChar & strComputer & System.IO.Path.DirectorySeparatorChar & "c$" & System.IO.Path.DirectorySeparatorChar & "windows" & System.IO.Path.DirectorySeparatorChar & "syswow64") = False Then
                Path = System.IO.Path.DirectorySeparatorChar & System.IO.Path.DirectorySeparatorChar & strComputer & System.IO.Path.DirectorySeparatorChar & "c$" & System.IO.Path.DirectorySeparatorChar & "Program Files" & System.IO.Path.DirectorySeparatorChar & Dir & javaFileName & ""
            Else
                Path = System.IO.Path.DirectorySeparatorChar & System.IO.Path.DirectorySeparatorChar & strComputer & System.IO.Path.DirectorySeparatorChar & "c$" & System.IO.Path.DirectorySeparatorChar & "Program Files (x86)" & System.IO.Path.DirectorySeparatorChar & Dir & javaFileName & ""
            End If

            ' Uses the late-bound FileSystemObject to read the file version and the last-modified
            ' date of the remote file.
            fs = CreateObject("Scripting.FileSystemObject")
            objFile = fs.GetFile(Path)
            javaFileVersion = fs.GetFileVersion(Path)

            javaFileName = objFile.name
            javaFileModified = objFile.DateLastModified
            GetJavaVersion = True
        Catch ex As Exception
            javaFileVersion = "Unknown version"
            javaFileName = "No Java version: " & javaFileVersion
            javaFileModified = "Unknown modified date"
        End Try

        Debug.Print(strComputer & ", " & javaFileModified & ", " & javaFileModified & ", " & javaFileVersion)

    End Function

    Public Sub PrintConfigHeaderInfo(ByVal ShowAllParameters As Boolean, ByRef tb As RichTextBox)

        ' The "hh" format gives a 12-hour clock without an AM/PM marker, and "ffff" adds
        ' ten-thousandths of a second.
        tb.Text = tb.Text & " Generated " & Format(Now, "dd.MM.yyyy hh:mm:ss.ffff") & vbCrLf
        tb.Text = tb.Text & " Using " & Application.ProductName & " - version: " & Application.ProductVersion & " by Jane Doe (Example Software)" & vbCrLf

        If ShowAllParameters = True Then
            tb.Text = tb.Text & "Hint: All parameter settings are outlined in this section." & vbCrLf
        Else
            tb.Text = tb.Text & "Hint: Only complained parameter settings are outlined in this section." & vbCrLf
        End If

        tb.Text = tb.Text & vbCrLf

    End Sub

    Public Sub PrintConfig2CSVfile(ByVal ExpFileNo As Short, ByVal ParameterVal As String, ByVal CurrentVal As String, ByVal RecommendedVal As String, ByVal Comments As String)

        ' Comments are kept only when they start with the legend prefix. The prefix and line
        ' breaks are removed and spaces are collapsed, so each record stays on one CSV line; any
        ' other comment is written as an empty field.
        If InStr(Comments, "*) - Legend: *) - ") = 1 Then
            Comments = Replace(Comments, "*) - Legend: *) - ", "")
            Comments = Replace(Comments, vbCrLf, "")
            Do While InStr(Comments, "  ") > 0
                Comments = Replace(Comments, "  ", " ")
            Loop
        Else
            Comments = String.Empty
        End If

        PrintLine(ExpFileNo, ParameterVal & ";" & CurrentVal & ";" & RecommendedVal & ";" & Comments)

    End Sub

    Function IsInIDE() As Boolean

        Dim HomeDir As String

        HomeDir = GetHOMEPath()

        ' True only when a Dev.txt file sits in the home folder; a startup path without "\BIN"
        ' makes GetHOMEPath raise.
        If File.Exists(HomeDir & System.IO.Path.DirectorySeparatorChar & "Dev.txt") Then
            Return True
        Else
            Return False
        End If

    End Function

    Function ExportToPEM(ByVal cert As X509Certificate) As String
        Dim builder As New Text.StringBuilder()
        builder.AppendLine("-----BEGIN CERTIFICATE-----")
        ' Base64 of the DER bytes, with a line break every 76 characters, between the PEM header
        ' and footer lines.
        builder.AppendLine(Convert.ToBase64String(cert.Export(X509ContentType.Cert), Base64FormattingOptions.InsertLineBreaks))
        builder.AppendLine("-----END CERTIFICATE-----")

        Return builder.ToString()
    End Function


    ''' <summary>
    ''' Loads the certificate file and writes its detailed and its short text descriptions to the
    ''' console. ToString returns readable text, not Base64. Any failure gives False.
    ''' </summary>
    Public Function ImportCer(ByVal Certificate As String) As Boolean
        Try
            Dim Cert As X509Certificate = New X509Certificate()

            'CER
            Cert.Import(Certificate)
            Dim CertBase64 As String = Cert.ToString(True)
            Console.WriteLine(CertBase64)
            Dim CertBase64Header As String = Cert.ToString(False)
            Console.WriteLine(CertBase64Header)

            Return True

        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Loads the certificate, exports it to DER bytes and builds a new certificate from them, which
    ''' checks the bytes still load. It then writes the detailed and short descriptions to the
    ''' console and returns False on any failure.
    ''' </summary>
    Public Function ExportCert(ByVal Certificate As String) As Boolean
        Try
            Dim Cert As X509Certificate = New X509Certificate(Certificate)

            'Export
            Dim CertBinary As Byte() = Cert.Export(X509ContentType.Cert)

            ' Load certificate from binary data
            Dim CertFromBinary As X509Certificate = New X509Certificate(CertBinary)

            Dim CertBase64 As String = CertFromBinary.ToString(True)
            Console.WriteLine(CertBase64)
            Dim CertBase64Header As String = CertFromBinary.ToString(False)
            Console.WriteLine(CertBase64Header)

            Return True

        Catch ex As Exception
            Return False
        End Try
    End Function

End Module
