' Starts the main form and supplies the helpers it uses while sorting font files. The Load handler
' reads command-line switches in two passes, centres and narrows the form, and opens Debug.log and
' Temp.log. It then fills lookup tables from assumptions.txt and designers.txt and restores the
' level combos. The loaders write to the debug log, so that file has to be opened before them.
' Duplicate and invalid files are handled by user options held in shared fields, with a .pfb
' taking its Type 1 companions along and notes going to the log numbered intFOLog.
Imports Microsoft.VisualBasic.FileIO

Partial Public Class Main
    Inherits System.Windows.Forms.Form

    Private Sub Main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim i As Integer
        ' Element 0 is the executable path, so both argument loops start at index 1.
        strArg = System.Environment.GetCommandLineArgs()

        ' This first pass looks only for /d, so the settings can be removed before anything else
        ' is set up; the second pass below ignores /d.
        If strArg.Length > 1 Then
            For i = 1 To strArg.Length - 1
                Select Case strArg(i)
                    Case "/d", "/D" ' delete this application's entries from the registry !!!
                        Try
                            ' A failure here, such as no stored settings, is swallowed, so the
                            ' message box and Close are skipped.
                            DeleteSetting(My.Application.Info.Title, "Settings")
                            MessageBox.Show("FontOrgs entries have been deleted from the registry", "Registry Deletion", MessageBoxButtons.OK)
                            Me.Close()
                        Catch ex As Exception
                        End Try
                End Select
            Next
        End If

        ' Uses the screen that holds the form's current location, so a multi-monitor setup centres
        ' on that screen.
        Dim screen1 As Screen = Screen.FromPoint(Me.Location)

        ' An X of 0 is treated as no saved position. The form is then centred in the working area;
        ' for example, a width of 1920 at left 0 and a form 800 wide give intLeft = 560.
        If My.Settings.MainLocation.X = 0 Then
            Dim intLeft As Integer
            Dim intTop As Integer
            intLeft = CInt(((screen1.WorkingArea.Width - Me.Width) / 2) + _
                         screen1.WorkingArea.Left)
            intTop = CInt(((screen1.WorkingArea.Height - Me.Height) / 2) + _
                           screen1.WorkingArea.Top)
            Me.StartPosition = FormStartPosition.Manual
            Me.Location = New Point(intLeft, intTop)
        End If

        ' The form starts fully transparent, and InitializeTimer is called right after.
        Me.Opacity = 0.0
        InitializeTimer()

        ' The form is cut back to end 20 pixels past GroupBox1; for example, Left 12 and Width 400
        ' give 432. The width is kept in intReducedWidth.
        intReducedWidth = GroupBox1.Left + GroupBox1.Width + 20
        Me.Width = intReducedWidth

        ' This is the same path that the Help Contents menu checks before it shows help.
        FOHelp.HelpNamespace = Application.StartupPath & "\FontOrg.chm"

        If strArg.Length > 1 Then
            For i = 1 To strArg.Length - 1
                ' Switches are matched exactly, so only the listed letter cases are recognised.
                ' "/2" has a single form.
                Select Case strArg(i)

                    Case "/2" ' turn on debug logging to the application folder
                        boolDebugLog = True

                    Case "/a", "/A" ' turn on logging of changed filenames
                        boolAscLog = True

                    Case "/l", "/L" ' turn on unknown fonts to UnknownFonts.log
                        boolUnkLog = True

                    Case "/x", "/X" ' turn on Extended UnknownFonts.log
                        ' Extended logging implies the plain unknown-fonts log, so /x also sets
                        ' boolUnkLog.
                        boolExtUnkLog = True
                        boolUnkLog = True

                    Case "/d", "/D" ' taken by the first pass

                    Case Else
                        ' Any other argument that names an existing directory becomes the source
                        ' folder and is added to the source MRU list.
                        If My.Computer.FileSystem.DirectoryExists(strArg(i)) Then
                            cboSource.Text = strArg(i)
                            SaveMRUList("Source", strArg(i))
                        Else
                            Dim ErrMsg As String = "An unknown command line option" & vbCrLf & _
                                       strArg(i) & vbCrLf & _
                                       "was encountered." & vbCrLf & _
                                       "Click 'Yes' to continue, ingnoring this error, else click 'No'"
                            Dim errResult As DialogResult = MessageBox.Show(ErrMsg, "Unknown command line option", MessageBoxButtons.YesNo)
                            ' Answering No closes the form and leaves at once, so no log is opened
                            ' and no table is loaded.
                            If errResult <> DialogResult.Yes Then
                                Close()
                                Exit Sub
                            End If
                        End If

                End Select

            Next

        End If

        ' Debug.log is opened before the loaders because LoadAssumptions and LoadDesigner write to
        ' intDebugLog when boolDebugLog is set.
        If boolDebugLog Then
            intDebugLog = FreeFile()
            FileOpen(intDebugLog, Application.StartupPath & "\" & "Debug.log", _
                      OpenMode.Output, OpenAccess.Write, OpenShare.Shared, -1)
        End If

        ' Temp.log is always opened. OpenMode.Output truncates any earlier copy, and FreeFile
        ' picks an unused file number.
        intTempLog = FreeFile()
        FileOpen(intTempLog, Application.StartupPath & "\" & "Temp.log", _
           OpenMode.Output, OpenAccess.Write, OpenShare.Shared, -1)

        LoadOptions() ' Load all user preferences from registry or set defaults if none
        LoadFoundry() ' Load MAC Manufacture Code Table
        LoadDesigner() ' load Adobe designer information
        LoadAssumptions() ' load vendor / font naming info
        LoadVendor() ' load Adobe Vendor Codes
        LoadMRUList("Source") 'Load Source Most-Recently-Used list from registry
        LoadMRUList("Destination") 'Load Destination Most-Recently-Used list from registry

        ' The levels are checked from deepest to shallowest. Choosing NONE at a level blanks its
        ' own text and the text of every deeper combo.
        If cboLevel4.Text <> "" Then
            Select Case cboLevel4.Text
                ' At level 4 only NONE and "Font Type" have an effect; any other text leaves
                ' strSelectedType(4) unchanged.
                Case NONE
                    strSelectedType(4) = ""
                    cboLevel4.Text = ""
                Case "Font Type"
                    strSelectedType(4) = cboLevel4.Text
            End Select
        End If

        If cboLevel3.Text <> "" Then
            Select Case cboLevel3.Text
                Case NONE
                    strSelectedType(3) = ""
                    cboLevel3.Text = ""
                    cboLevel4.Text = ""
                Case Else
                    strSelectedType(3) = cboLevel3.Text
            End Select
            ' The next combo is enabled whenever this one had text on entry, including when that
            ' text was NONE.
            cboLevel4.Enabled = True
        End If

        If cboLevel2.Text <> "" Then
            Select Case cboLevel2.Text
                Case NONE
                    strSelectedType(2) = ""
                    cboLevel2.Text = ""
                    cboLevel3.Text = ""
                    cboLevel4.Text = ""
                Case Else
                    strSelectedType(2) = cboLevel2.Text
            End Select
            cboLevel3.Enabled = True
        End If

        ' Level 1 has no NONE case, so any text it holds is taken as the top-level choice.
        If cboLevel1.Text <> "" Then
            strSelectedType(1) = cboLevel1.Text
            cboLevel2.Enabled = True
            cboLevel1.Enabled = True
        End If

    End Sub

    Private Sub HandleOneDuplicateFile(ByVal foundfile As String)
        ' this routine handles a Duplicate file based on the option selected in the Options Dialog

        Dim ext As String = System.IO.Path.GetExtension(foundfile)

        ' An empty option behaves like "Leave alone", so nothing is deleted before options are
        ' set, and a listing touches no file.
        Select Case IIf(LIST, "", strDeleteDuplicates)
            ' Print adds no line break, so the note is appended to the line already written for
            ' this file.
            Case "Leave alone", "" ' do nothing
                Print(intFOLog, " ignored")
            ' The file is counted after the recycle call. A .pfb then has its companions recycled
            ' the same way; the extension test is case-sensitive, so ".PFB" does not match.
            Case "Delete to Recycle Bin"
                FileIO.FileSystem.DeleteFile(foundfile, UIOption.OnlyErrorDialogs, RecycleOption.SendToRecycleBin)
                Print(intFOLog, " *Recycled*")
                intDuplicateDeleted += 1
                If ext = ".pfb" Then
                    DeleteType1(foundfile, "Recycle")
                End If
            Case "Delete directly"
                Try
                    FileIO.FileSystem.DeleteFile(foundfile, UIOption.OnlyErrorDialogs, RecycleOption.DeletePermanently)
                    ' Only a deleted file is counted, and only its companions follow it.
                    intDuplicateDeleted += 1
                    If ext = ".pfb" Then
                        DeleteType1(foundfile, "Directly")
                    End If
                Catch ex As Exception
                    ' The Finally block still runs after a failure, so the log then reads " NOT
                    ' *DELETED*"; a successful delete logs only " *DELETED*".
                    Print(intFOLog, " NOT")
                Finally
                    Print(intFOLog, " *DELETED*")
                End Try
        End Select

    End Sub

    Private Sub HandleOneInvalidFile(ByVal ErrorMessage As String, ByVal foundfile As String)
        ' this routine handles an Invalid file based on the option selected in the Options Dialog

        Dim ext As String = System.IO.Path.GetExtension(foundfile)
        Dim NoExt As String = IO.Path.GetFileNameWithoutExtension(foundfile)
        Dim DirName As String = System.IO.Path.GetDirectoryName(foundfile)
        ' The caller's error text is logged first, and the action note below follows it on the
        ' same line.
        Print(intFOLog, ErrorMessage)

        Select Case IIf(LIST, "", strDeleteInvalid)
            Case "Leave alone", "" ' do nothing
                Print(intFOLog, " ignored")

            Case "Delete to Recycle Bin"
                FileIO.FileSystem.DeleteFile(foundfile, UIOption.OnlyErrorDialogs, RecycleOption.SendToRecycleBin)
                Print(intFOLog, " *Recycled*")
                ' Only the two delete branches add to intInvalidDeleted; renamed and moved files
                ' are not counted.
                intInvalidDeleted += 1
                If ext = ".pfb" Then
                    DeleteType1(foundfile, "Recycle")
                End If

            Case "Delete directly"
                FileIO.FileSystem.DeleteFile(foundfile, UIOption.OnlyErrorDialogs, RecycleOption.DeletePermanently)
                Print(intFOLog, " *DELETED*")
                intInvalidDeleted += 1
                If ext = ".pfb" Then
                    DeleteType1(foundfile, "Directly")
                End If

            Case "Rename Duplicate in Source Directory"
                ' RenameFile takes a bare name, so the file stays in its folder; for example,
                ' "Arial.ttf" becomes "(Dup) Arial.ttf".
                My.Computer.FileSystem.RenameFile(foundfile, "(Dup) " & NoExt & ext)

            Case "Rename in Source Directory"
                ' With the same bare-name rule, "Arial.ttf" becomes "(Inv) Arial.ttf".
                My.Computer.FileSystem.RenameFile(foundfile, "(Inv) " & NoExt & ext)

            Case "Move to Invalid Files"
                ' Hands the file and the "\_Invalid\" subfolder name to PutOneFile.
                PutOneFile(foundfile, "\_Invalid\")

        End Select

    End Sub

    ''' <summary>
    ''' Removes the files that share a .pfb's base name and folder, using the same method the caller
    ''' used for the .pfb itself.
    ''' </summary>
    Private Sub DeleteType1(ByVal foundfile As String, ByVal strMethod As String)

        Dim NoExt As String = System.IO.Path.GetFileNameWithoutExtension(foundfile)
        Dim Dirname As String = System.IO.Path.GetDirectoryName(foundfile)
        Dim companion As String
        Dim i As Integer
        Dim arExtensions() As String = {".pfb", ".pfm", ".cfg", _
                            ".afm", ".inf", ".pfa", ".atm", _
                            ".mmm", ".amm"}

        ' The loop starts at index 1, so index 0 (".pfb") is skipped, and the caller has already
        ' dealt with that file. A companion that is absent is passed over.
        For i = 1 To UBound(arExtensions)
            companion = Dirname & "\" & NoExt & arExtensions(i)
            If IO.File.Exists(companion) Then
                ' A method other than "Recycle" or "Directly" deletes nothing.
                Select Case strMethod
                    Case "Recycle"
                        FileIO.FileSystem.DeleteFile(companion, UIOption.OnlyErrorDialogs, RecycleOption.SendToRecycleBin)
                    Case "Directly"
                        FileIO.FileSystem.DeleteFile(companion, UIOption.OnlyErrorDialogs, RecycleOption.DeletePermanently)
                End Select
            End If
        Next

    End Sub

    Private Sub HelpContentsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpContentsToolStripMenuItem.Click

        Try
            Dim helpfile As String = Application.StartupPath & "\FontOrg.chm"
            ' The file is checked first so the user gets a clear message instead of a silent
            ' failure.
            If My.Computer.FileSystem.FileExists(helpfile) Then
                Help.ShowHelp(Me, helpfile)
            Else
                MsgBox("The help file, " & helpfile & ", is missing." & vbCrLf & "The help file must be in the same folder as the executable file.", _
                       MsgBoxStyle.Exclamation, "Font Org Help File Error")
            End If
        Catch ex As Exception
            ' this is a weak catch
        End Try

    End Sub

    ''' <summary>
    ''' Converts a big-endian 16-bit value; for example, &amp;H1234 becomes &amp;H3412. The Short is
    ''' widened to Integer and masked to 16 bits, so sign extension from a negative input is
    ''' removed.
    ''' </summary>
    Private Function intConvertMACUInt(ByVal i As Short) As Integer
        ' Swap the Most Significant Byte (High Order) and the 
        ' Least Significant Byte (Low Order)
        Return (((i >> 8) And 255) + (i << 8)) And 65535
    End Function

    ''' <summary>
    ''' The swapped high word must be below 32768, so the result fits in a positive Integer.
    ''' Otherwise 0 is returned; for example, hi &amp;H0100 and lo &amp;H0200 give 65536 * 1 + 2 =
    ''' 65538.
    ''' </summary>
    Private Function intConvertMACULong(ByVal hi As Short, ByVal lo As Short) As Integer
        ' hi is the high Order 2 bytes
        ' lo is the low order 2 bytes
        ' to convert a hex value of &HFEDC & BA98 is the same as a hex value of &HDCFE98BA
        Dim Temp As Integer = intConvertMACUInt(hi)
        If Temp < 32768 Then
            Return 65536 * Temp + intConvertMACUInt(lo)
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Reverses all eight bytes of a Long; for example, &amp;H0102030405060708 becomes
    ''' &amp;H0807060504030201. Each byte is masked after the shift, so an arithmetic shift cannot
    ''' spread the sign bit.
    ''' </summary>
    Private Shared Function lngConvertMacU64(ByVal U As Long) As Long
        Return ((U >> 56) And 255) + (((U >> 48) And 255) << 8) + _
                                     (((U >> 40) And 255) << 16) + _
                                     (((U >> 32) And 255) << 24) + _
                                     (((U >> 24) And 255) << 32) + _
                                     (((U >> 16) And 255) << 40) + _
                                     (((U >> 8) And 255) << 48) + _
                                     ((U And 255) << 56)
    End Function

    ''' <summary>
    ''' Nothing and names over 64 characters are rejected. An empty string passes, because it
    ''' contains no forbidden character.
    ''' </summary>
    Public Function IsValidFileName(ByVal name As String) As Boolean
        ' Determines if the name is Valid with respect to the filename.

        If name Is Nothing Then
            Return False
        End If
        ' File names are limited to 64 characters here.
        If name.Length > 64 Then
            Return False
        End If

        ' Contains invalid characters?    
        Dim strInvalid As String = New String(System.IO.Path.GetInvalidFileNameChars)
        ' The extra characters are added to whatever the framework lists for file names.
        strInvalid += ":" : strInvalid += "?" : strInvalid += "*" : strInvalid += "\"

        Dim i As Integer
        ' Mid is 1-based, so the loop runs from 1 to Length and tests each forbidden character in
        ' turn.
        For i = 1 To strInvalid.Length
            If (InStr(name, Mid(strInvalid, i, 1))) > 0 Then
                Return False
            End If
        Next

        Return True

    End Function

    ''' <summary>
    ''' Nothing is accepted here, unlike IsValidFileName. Any other name fails if it contains a
    ''' framework path character or ":", "?" or "*"; a backslash is allowed.
    ''' </summary>
    Public Function IsValidPathName(ByVal name As String) As Boolean

        If name Is Nothing Then
            Return True
        End If

        Dim strInvalid As String = New String(System.IO.Path.GetInvalidPathChars)
        strInvalid += ":" : strInvalid += "?" : strInvalid += "*"
        Dim i As Integer
        For i = 1 To strInvalid.Length
            If (InStr(name, Mid(strInvalid, i, 1))) > 0 Then
                Return False
            End If
        Next

        Return True

    End Function

    ''' <summary>
    ''' The file is read twice. The first pass counts rows to size arAssumptions, and the second
    ''' fills it, so the count is an upper bound for the rows kept.
    ''' </summary>
    Public Sub LoadAssumptions()
        ' this routine loads an array with information to correct font internal naming issues
        ' the routine searches for the tab and asterisk and ingnores them.

        Dim intTrimPosition As Integer
        Dim intRowsToProcess As Integer = 0
        Dim intRowsProcessed As Integer = 0
        Dim intRowsReallyProcessed As Integer = 0

        ' When the file is missing, the message is shown and the routine returns without resizing
        ' arAssumptions or setting intAssumptions.
        If Not (System.IO.File.Exists(Application.StartupPath & "\assumptions.txt")) Then
            Dim missAssumptions As String
            missAssumptions = "A required file: Assumptions.txt is missing" & vbCrLf & _
                   "from " & Application.StartupPath & vbCrLf & _
                             "Please correct the error and retry."
            MsgBox(missAssumptions, MsgBoxStyle.Critical, "Missing File")
            Me.Close()
            Exit Sub
        End If

        Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser( _
            Application.StartupPath & "\assumptions.txt")

            MyReader.TextFieldType = FieldType.Delimited
            ' The parser already skips lines that start with "#"; the Left test below guards
            ' fields that still begin with one.
            MyReader.CommentTokens = New String() {"#"}
            MyReader.Delimiters = New String() {Constants.vbTab}

            Dim currentRow As String()
            ' Holds three empty fields so the debug line has something to print when the first
            ' line read is malformed.
            currentRow = New String() {"", "", ""}
            ' Loop through all fields in the file. 
            ' If any lines are corrupt, report an error and continue parsing. 
            While Not MyReader.EndOfData
                Try
                    currentRow = MyReader.ReadFields()
                    intRowsReallyProcessed = intRowsReallyProcessed + 1
                    If Strings.Left(currentRow(0), 1) <> "#" Then ' Ignore Comment Lines
                        intRowsToProcess = intRowsToProcess + 1
                    End If
                Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                    MsgBox(String.Format("Error in 'Assumption.txt'" & _
                        vbCrLf & " Line {0} beginning '{1}' is not valid and will be skipped.", _
                        ex.Message, currentRow(0)), MsgBoxStyle.Information, _
                        "FontOrg: Assumption.txt")
                End Try
                If boolDebugLog Then
                    PrintLine(intDebugLog, String.Format("Assumption {0}  {1}  {2}", _
                    intRowsReallyProcessed, currentRow(0), If(currentRow.Length > 1, currentRow(1), "")))
                End If
            End While
        End Using

        ' The array is sized to the counted rows plus one spare row, with columns 0 to 2. Rows
        ' rejected in the second pass leave entries at the end as Nothing.
        ReDim arAssumptions(intRowsToProcess, 2)

        Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser( _
        Application.StartupPath & "\assumptions.txt")

            Try
                MyReader.TextFieldType = FieldType.Delimited
                MyReader.CommentTokens = New String() {"#"}
                MyReader.Delimiters = New String() {Constants.vbTab}

                intRowsProcessed = 0
                intRowsReallyProcessed = 0

                Dim currentRow() As String
                ' Loop through all fields in the file. 
                ' If any lines are corrupt, report an error and continue parsing. 
                While Not MyReader.EndOfData
                    Try
                        currentRow = MyReader.ReadFields()
                        intRowsReallyProcessed = intRowsReallyProcessed + 1
                        If Strings.Left(currentRow(0), 1) <> "#" Then
                            ' A row is kept only with 3 or 4 tab-separated fields; a fourth field
                            ' is read but not stored.
                            If currentRow.Length < 3 _
                            Or currentRow.Length > 4 Then
                                MsgBox(String.Format("Error in 'Assumption.txt'" & _
                                    vbCrLf & " Line {0} beginning '{1}' is not valid and will be skipped.", _
                                    intRowsReallyProcessed, currentRow(0)), MsgBoxStyle.Information, _
                                    "FontOrg: Assumption.txt")
                                Continue While
                            End If
                            arAssumptions(intRowsProcessed, 0) = Trim(currentRow(0))
                            arAssumptions(intRowsProcessed, 1) = Trim(currentRow(1))
                            ' Anything after a "#" in the third field is cut off; for example,
                            ' "Bold #note" gives intTrimPosition 6 and is stored as "bold".
                            If InStr(currentRow(2), "#") > 0 Then
                                intTrimPosition = InStr(currentRow(2), "#")
                                arAssumptions(intRowsProcessed, 2) = Trim(Strings.Left(currentRow(2).ToLower, intTrimPosition - 1))
                            Else
                                arAssumptions(intRowsProcessed, 2) = Trim(currentRow(2).ToLower)
                            End If

                            intRowsProcessed = intRowsProcessed + 1
                        End If
                    Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                        MsgBox(String.Format("Error in 'Assumption.txt'" & _
                            vbCrLf & " Line {0} is not valid and will be skipped.", _
                            intRowsReallyProcessed), MsgBoxStyle.Information, _
                            "FontOrg: Assumption.txt")
                    End Try
                End While
            Finally
            End Try
            ' Holds the last filled index, or -1 when no row was kept, so users loop from 0 to
            ' intAssumptions.
            intAssumptions = intRowsProcessed - 1

        End Using

    End Sub

    ''' <summary>
    ''' Reads designers.txt in two passes: the first counts rows with at least two fields, and the
    ''' second stores them with a lower-case key, an optional third field and a zeroed counter.
    ''' </summary>
    Public Sub LoadDesigner()
        ' this routine loads an array with information about the Adobe font designer codes

        Dim intRowsToProcess As Integer = 0
        Dim intRowsProcessed As Integer = 0

        If Not (System.IO.File.Exists(Application.StartupPath & "\designers.txt")) Then
            Dim missDesigners As String
            missDesigners = "A required file: Designers.txt is missing" & vbCrLf & _
                   "from " & Application.StartupPath & vbCrLf & _
                             "Please correct the error and retry."
            MsgBox(missDesigners, MsgBoxStyle.Critical, "Missing File")
            Me.Close()
            Exit Sub
        End If

        Dim currentRow As String()
        ' Starts with two empty fields so the debug line below has something to print when the
        ' first line read is malformed.
        currentRow = New String() {"", ""}

        ' Unlike assumptions.txt, this file is read with System.Text.Encoding.Default.
        Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser( _
            Application.StartupPath & "\designers.txt", _
            System.Text.Encoding.Default)

            MyReader.TextFieldType = FieldType.Delimited
            MyReader.CommentTokens = New String() {"#"}
            MyReader.Delimiters = New String() {Constants.vbTab}

            ' Loop through all fields in the file. 
            ' If any lines are corrupt, report an error and continue parsing. 
            While Not MyReader.EndOfData
                Try
                    currentRow = MyReader.ReadFields()
                    ' Rows with fewer than two fields are not counted, and they are left out
                    ' before the debug line prints currentRow(1).
                    If currentRow.Length < 2 Then
                        Continue While
                    End If
                    intRowsToProcess = intRowsToProcess + 1
                Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                    MsgBox("Designer Line " & ex.Message & _
                    "is not valid and will be skipped.", MsgBoxStyle.Information, _
                    "Invalid Designer entry")
                End Try
                If boolDebugLog Then
                    PrintLine(intDebugLog, String.Format("Designer {0}  {1}  {2}", _
                    intRowsToProcess, currentRow(0), currentRow(1)))
                End If
            End While
        End Using

        ' Both arrays get one spare slot past the count. arDesignerCounter has an element for each
        ' row that arDesigner can hold.
        ReDim arDesigner(intRowsToProcess, 2)
        ReDim arDesignerCounter(intRowsToProcess)

        Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser( _
        Application.StartupPath & "\designers.txt", System.Text.Encoding.Default)
            Try
                MyReader.TextFieldType = FieldType.Delimited
                MyReader.CommentTokens = New String() {"#"}
                MyReader.Delimiters = New String() {Constants.vbTab}
                ' Trimming is turned on only in this second pass, so stored keys and names carry
                ' no edge spaces.
                MyReader.TrimWhiteSpace = True

                intRowsProcessed = 0

                ' Loop through all fields in the file. 
                ' If any lines are corrupt, report an error and continue parsing. 
                While Not MyReader.EndOfData
                    Try
                        currentRow = MyReader.ReadFields()
                        ' A row whose key starts with "UNKNOWN" is not stored. Its second field
                        ' becomes strUnknownDesigner, and a later such row replaces an earlier
                        ' one.
                        If Strings.Left(currentRow(0), 7) = "UNKNOWN" Then
                            strUnknownDesigner = currentRow(1)
                            Continue While
                        End If
                        If Strings.Left(currentRow(0), 1) = "#" Then ' Ignore Comment Lines
                            Continue While
                        End If
                        If currentRow(0).Length = 0 Then ' Ignore all zero length lines
                            Continue While
                        End If
                        ' A one-field row was not counted in the first pass either, so the two
                        ' passes agree on which rows take space.
                        If currentRow.Length < 2 Then ' not enough entries ignore it
                            If boolDebugLog Then
                                PrintLine(intDebugLog, String.Format("Invalid Designer Entry - - {0} {1}", intRowsToProcess, currentRow(0)))
                            End If
                            Continue While
                        End If
                        arDesigner(intRowsProcessed, 0) = currentRow(0).ToLower
                        arDesigner(intRowsProcessed, 1) = currentRow(1)
                        ' The third column is set only for three-field rows; otherwise it stays
                        ' Nothing.
                        If currentRow.Length = 3 Then
                            arDesigner(intRowsProcessed, 2) = currentRow(2)
                        End If
                        arDesignerCounter(intRowsProcessed) = 0
                        intRowsProcessed = intRowsProcessed + 1
                    Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                        MsgBox("Designer Line " & ex.Message & _
                        "is not valid and will be skipped.")
                    End Try
                End While
            Finally

            End Try
            ' Holds the last filled index, or -1 when the file held no usable row.
            intDesigner = intRowsProcessed - 1
        End Using

    End Sub

End Class
