' Sorts font files from a source folder into a destination tree and logs each run; doProcess is
' the entry point. doProcess checks the folders, the CD/DVD case and the font-type boxes, and
' opens the logs. It builds wildcard patterns, optionally loads or rebuilds duplicate hash tables,
' then hands each matching file to a per-type processor. Module-level counters, dictionaries and
' the log file numbers are shared with those processors. FormDisable and FormEnable bracket the
' long work, and DrawTreeView previews the chosen folder levels with sample names.
Imports System.IO

Partial Public Class Main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' FixFileName returns this when it is given Nothing, so callers always get a usable folder or
    ''' file name.
    ''' </summary>
    Private Const unKnown As String = "_unknown"

    ''' <summary>
    ''' Runs one full pass. Every early Return puts the buttons back to "Start" and "Exit" before
    ''' leaving. Log files opened partway through are closed only at the end, so each check that can
    ''' abort runs before the logs are opened.
    ''' </summary>
    Private Sub doProcess()

        Dim strOldPath As String = ""
        Dim X As Integer = 0
        Dim intPatterns As Integer
        Dim strMsg As String
        Dim enumFiles As ICollection(Of String)
        Dim strDest As String
        Dim strTestDrive As String
        Dim TestDrive As IO.DriveInfo
        Dim cdResponse As DialogResult

        ' Cleared first so a cancel from an earlier run does not stop this one before it starts.
        optCancel = False
        ' Each run counts and lists only its own files.
        intInvalidDeleted = 0 : intDuplicateDeleted = 0 : intFonMoved = 0 : intTTCMoved = 0
        intTTFMoved = 0 : intOTFMoved = 0 : intT1Moved = 0 : intT1Unpaired = 0 : intFilesSelected = 0
        ' ReDim without Preserve keeps each array's upper bound but resets every element to zero.
        ReDim arFoundryCounter(UBound(arFoundryCounter))
        ReDim arDesignerCounter(UBound(arDesignerCounter))
        alWork.Clear()
        boResetSource = True
        boResetDestination = True

        ' Narrows the form back from the width DrawTreeView sets, which hides the tree preview
        ' while processing.
        Me.Width = intReducedWidth

        If My.Computer.FileSystem.DirectoryExists(cboSource.Text) = False Then
            strMsg = "Your requested source folder: " & cboSource.Text & " doesn't exist." & vbCrLf & _
                "Since we can't do anything, I'm returning you to the main form."
            MessageBox.Show(strMsg, "Non-existent folder", MessageBoxButtons.OK)
            btnStart.Text = "Start"
            btnClose.Text = "Exit"
            Return
        End If

        ' Cancel ends the run here. OK falls through; when no separate log folder is set, the
        ' log-folder step below creates this folder, because it is also used as the log folder.
        If My.Computer.FileSystem.DirectoryExists(cboDestination.Text) = False Then
            strMsg = "Your requested destination folder: " & cboDestination.Text & " doesn't exist." & vbCrLf & _
                "If you click 'OK', I'll create it and continue."
            Dim dlgResponse As DialogResult = MessageBox.Show(strMsg, "Non-existent folder", MessageBoxButtons.OKCancel)
            If dlgResponse = DialogResult.Cancel Then
                btnStart.Text = "Start"
                btnClose.Text = "Exit"
                Return
            End If
        End If

        ' GetPathRoot turns "E:\Fonts" into "E:\", which GetDriveInfo can look up.
        strTestDrive = System.IO.Path.GetPathRoot(cboSource.Text)
        ' A network share (\\server\share) has no drive to look up and is not a CD or DVD.
        TestDrive = If(strTestDrive.StartsWith("\\"), Nothing, My.Computer.FileSystem.GetDriveInfo(strTestDrive))

        If TestDrive IsNot Nothing AndAlso TestDrive.DriveType = IO.DriveType.CDRom Then
            ' The prompt appears only when at least one setting conflicts with a read-only source.
            ' If a CD is used with COPY already on, a log folder set, and both delete options
            ' empty, processing starts without asking.
            If COPY = False Or strlogfiles = "" Or (strDeleteInvalid <> "") Or (strDeleteDuplicates <> "") Then
                strMsg = "Your source drive appears to be a CD or DVD." & vbCrLf & _
                        "The following have been reset TEMPORARILY as noted:" & vbCrLf & _
                        IIf(COPY = True, "", vbTab & "MOVE has been changed to COPY" & vbCrLf).ToString & _
                        IIf(strlogfiles = "", vbTab & "Logfile location has been set to " & Application.StartupPath & vbCrLf, "").ToString & _
                        IIf(strDeleteInvalid <> "", vbTab & "Delete invalid has been set to 'Leave alone'" & vbCrLf, "").ToString & _
                        IIf(strDeleteDuplicates <> "", vbTab & "Delete duplicates has been set to 'Leave alone'" & vbCrLf & vbCrLf, "").ToString & _
                        "Expect processing from CD or DVD to take considerably longer than normal." & vbCrLf & vbCrLf & _
                        "Continue?"
                cdResponse = MessageBox.Show(strMsg, "CD-ROM?", MessageBoxButtons.YesNo)
                If cdResponse = DialogResult.No Then
                    btnStart.Text = "Start"
                    btnClose.Text = "Exit"
                    Return
                End If

                ' These fields are changed in place for this run, matching what the message
                ' listed.
                If COPY = False Then COPY = True
                If strlogfiles = "" Then strlogfiles = System.Windows.Forms.Application.StartupPath
                If strDeleteInvalid.Length > 0 Then strDeleteInvalid = ""
                If strDeleteDuplicates.Length > 0 Then strDeleteDuplicates = ""
            End If

        End If

        intPatterns = 0
        If cbRaster.Checked = True Then intPatterns += 1
        If cbOTF.Checked = True Then intPatterns += 1
        ' TTF counts twice because that box adds two patterns, *.ttf and *.ttc. intPatterns must
        ' equal the number of patterns written below. For example, TTF plus OTF gives intPatterns =
        ' 3 and arExt = {"*.ttf", "*.ttc", "*.otf"}.
        If cbTTF.Checked = True Then intPatterns += 2
        If cbType1.Checked = True Then intPatterns += 1
        If intPatterns = 0 Then
            strMsg = "You must check at least one of the boxes under 'Fonts to process'" & vbCrLf & _
            "otherwise there's no reason to run the program ..." & vbCrLf & _
            "returning to the main form."

            MessageBox.Show(strMsg, "I don't know what you're doing ...", MessageBoxButtons.OK)
            btnStart.Text = "Start"
            btnClose.Text = "Exit"
            Exit Sub
        End If

        ' Logs go to the chosen log folder, or to the destination when none is set.
        strLogFilePath = IIf(strlogfiles <> "", strlogfiles, cboDestination.Text).ToString

        ' Drops one trailing backslash so that appending "\FontOrg.log" gives a single separator.
        ' For example, "D:\Logs\" becomes "D:\Logs", and the log path becomes
        ' "D:\Logs\FontOrg.log".
        If Strings.Right(strLogFilePath, 1) = "\" Then
            strLogFilePath = Strings.Left(strLogFilePath, strLogFilePath.Length - 1)
        End If

        If My.Computer.FileSystem.DirectoryExists(strLogFilePath) = False Then My.Computer.FileSystem.CreateDirectory(strLogFilePath)

        ' Append mode keeps earlier runs in the same log file.
        intFOLog = FreeFile()
        FileOpen(intFOLog, strLogFilePath & "\FontOrg.log", OpenMode.Append, OpenAccess.Write, OpenShare.Shared)

        ' FreeFile is called after the first file is opened, so it returns a different number from
        ' intFOLog.
        intUnkLog = FreeFile()
        If boolUnkLog Or boolExtUnkLog Then
            FileOpen(intUnkLog, strLogFilePath & "\Unknown.log", OpenMode.Append, OpenAccess.Write, OpenShare.Shared)
        End If

        ' Adds a blank separator line only when the log already holds an earlier run.
        If LOF(intFOLog) > 0 Then PrintLine(intFOLog, "")
        PrintLine(intFOLog, "FontOrg - The Font Organization Program")
        PrintLine(intFOLog, "(c) 2006-2012 Example Developer")
        PrintLine(intFOLog, "")
        ' Arguments are written starting at index 1, so element 0 is never logged.
        If strArg.Length > 1 Then
            Print(intFOLog, "Command line: ")
            For X = 1 To strArg.Length - 1 Step 1
                Print(intFOLog, strArg(X) & " ")
            Next
            PrintLine(intFOLog, "")
            PrintLine(intFOLog, "")
        End If

        PrintLine(intFOLog, String.Format("Process begun at {0:f}", DateTime.Now))
        PrintLine(intFOLog, "")

        PrintLine(intFOLog, "Source folder: " & cboSource.Text)
        PrintLine(intFOLog, "Destination folder: " & cboDestination.Text)
        PrintLine(intFOLog, "Files will be " & (IIf(COPY = True, "copi", "mov")).ToString & "ed")
        If strLogFilePath <> cboDestination.Text Then PrintLine(intFOLog, "Logging folder: " & strLogFilePath)

        PrintLine(intFOLog, "")
        PrintLine(intFOLog, "Sorted by:")
        ' The first sort level is always written; levels 2 to 4 are written only when they are not
        ' empty.
        PrintLine(intFOLog, vbTab & strSelectedType(1))

        If strSelectedType(2) <> "" Then PrintLine(intFOLog, vbTab & strSelectedType(2))
        If strSelectedType(3) <> "" Then PrintLine(intFOLog, vbTab & strSelectedType(3))
        If strSelectedType(4) <> "" Then PrintLine(intFOLog, vbTab & strSelectedType(4))

        PrintLine(intFOLog, "")
        PrintLine(intFOLog, String.Format("Foundries:  {0,5}", intFoundry))
        PrintLine(intFOLog, String.Format("Designers:  {0,5}", intDesigner))
        PrintLine(intFOLog, "")

        ' DoEvents lets the disabled controls repaint before the long hashing and file loop
        ' starts.
        FormDisable()
        Application.DoEvents()

        ' Each checked box fills the next free slot, so X ends equal to intPatterns.
        ReDim arExt(0 To (intPatterns - 1))
        'Establish the extensions list for the enumeration of files
        X = 0
        If cbRaster.Checked = True Then
            arExt(X) = "*.fon"
            X += 1
        End If

        If cbTTF.Checked = True Then
            arExt(X) = "*.ttf"
            X += 1
            arExt(X) = "*.ttc"
            X += 1
        End If

        If cbOTF.Checked = True Then
            arExt(X) = "*.otf"
            X += 1
        End If

        If cbType1.Checked = True Then
            arExt(X) = "*.pfb"
            X += 1
        End If

        ' A trailing backslash is needed because "FontOrg.dat" is appended to this path directly.
        strDest = cboDestination.Text
        If Strings.Right(strDest, 1) <> "\" Then strDest += "\"
        tsStatus.Text = "Please be patient, gathering directory information"
        tsFiles.Text = ""
        Application.DoEvents()

        'If we're doing a dupe check: in order to track what's already been moved, we should keep the hash table for it. In
        'order to do that, we store it in FontOrg.dat, but only if the directory 
        'hasn't been changed since the process last completed successfully as determined by the existence and timestamp
        'on the stored file.

        Dim strser As String, dDest As DateTime, dSer As DateTime

        If optDupe Then
            strser = strDest & "FontOrg.dat"
            If System.IO.File.Exists(strser) Then
                dDest = System.IO.Directory.GetLastWriteTime(strDest)
                dSer = System.IO.Directory.GetLastWriteTime(strser)

                ' The saved hash table is reused only when the destination folder's last write
                ' time is no later than FontOrg.dat's last write time. Otherwise, or when the
                ' table can't be read, the destination is hashed again from disk.
                If dDest <= dSer Then
                    ' Any exception while loading the saved table falls back to hashing the
                    ' destination from disk.
                    Try
                        tsStatus.Text = "Please be patient, loading hash table"
                        Application.DoEvents()
                        Deserialize()
                        DestinationStatus.Text = "Hash Table Loaded"
                        Application.DoEvents()

                    Catch ex As Exception
                        HashDest(strDest)
                    End Try

                Else
                    PrintLine(intFOLog, "The directory has been changed since FontOrg.dat was created.")
                    HashDest(strDest)

                End If
            Else
                PrintLine(intFOLog, "Atempted to open a non-existant file: FontOrg.dat")
                HashDest(strDest)

            End If

        ElseIf optDupe Then
            HashDest(strDest)

        End If

        ' Hashing the source and the file loop are both skipped if optCancel is already set by
        ' this point.
        If optCancel = False Then
            If optDupe Then HashSource(cboSource.Text)
        End If

        If optCancel = False Then

            ' With duplicate checking on, the file list is the values of SourceDict as filled by
            ' HashSource. Otherwise GetFiles searches the source folder with the wildcards in
            ' arExt, at the top level only or through all subfolders, as optSubdirectories
            ' selects.
            enumFiles = IIf(optDupe = True, SourceDict.Values, _
                            FileIO.FileSystem.GetFiles( _
                                cboSource.Text, _
                                (IIf(optSubdirectories, FileIO.SearchOption.SearchAllSubDirectories, FileIO.SearchOption.SearchTopLevelOnly)), _
                                arExt))

            intFilesSelected = enumFiles.Count

            ' The bar runs from 1 to the file count, and its Value doubles as the "File n of m"
            ' counter shown in the status bar.
            pbFiles.Minimum = 1
            pbFiles.Maximum = enumFiles.Count

            For Each sfile As String In enumFiles

                tsStatus.Text = String.Format("Processing: {0}", AbbrevDir(sfile))
                tsFiles.Text = String.Format("File {0} of {1}", pbFiles.Value, pbFiles.Maximum)
                Application.DoEvents()

                ' A "Processing Folder" line is written only when a file's folder differs from the
                ' previous file's folder.
                If strOldPath <> System.IO.Path.GetDirectoryName(sfile) Then
                    strOldPath = System.IO.Path.GetDirectoryName(sfile)
                    PrintLine(intFOLog, "Processing Folder: " & strOldPath)
                End If

                ' Each font starts with no vendor ID or PANOSE; only its own OS/2 table sets them.
                strVendID = "    " : ReDim intPanose(UBound(intPanose))

                ' Dispatch uses the upper-cased extension, so "Font.TtF" matches ".TTF". OTF, TTF
                ' and TTC files all go to ProcessTTF. Each branch also rechecks its box, so a file
                ' whose type box is not checked is skipped.
                Dim strTemp As String = UCase(IO.Path.GetExtension(sfile))
                If strTemp = ".FON" Then
                    If cbRaster.Checked Then ProcessFON(sfile)

                ElseIf strTemp = ".PFB" Then
                    If cbType1.Checked Then ProcessType1(sfile)

                ElseIf strTemp = ".OTF" Then
                    If cbOTF.Checked Then ProcessTTF(sfile)

                ElseIf strTemp = ".TTF" Then
                    If cbTTF.Checked Then ProcessTTF(sfile)

                ElseIf strTemp = ".TTC" Then
                    If cbTTF.Checked Then ProcessTTF(sfile)
                End If

                Application.DoEvents()

                ' Capped at Maximum, because the counter starts at 1 and would otherwise overrun
                ' on the last file.
                If pbFiles.Value < pbFiles.Maximum Then pbFiles.Value += 1
                ' optCancel is tested after every file. DoEvents lets other form events run during
                ' the loop, so a change to the flag made there stops the run after the current
                ' file.
                If optCancel = True Then Exit For

            Next

        End If

        tsStatus.Text = "Finished!"

        ' The hash table is saved after every duplicate-checking run, including one that was
        ' cancelled, so a later run can reuse FontOrg.dat as described above.
        If optDupe Then Serialize()

        If optCancel Then PrintLine(intFOLog, vbCrLf & "User interrupted operation ..." & vbCrLf)

        ' Sets the bar back to its minimum for the next run.
        If pbFiles.Value > 0 Then pbFiles.Value = 1

        ' When no sound file is configured, "thatsallfolks.wav" in the program folder is used if
        ' it exists. If playing fails, the system chimes sound is played instead.
        If optsound Then
            If strsound.Length = 0 Then
                If My.Computer.FileSystem.FileExists(Application.StartupPath & "\thatsallfolks.wav") Then
                    strsound = Application.StartupPath & "\thatsallfolks.wav"
                End If
            End If

            Try
                My.Computer.Audio.Play(strsound, AudioPlayMode.Background)

            Catch ex As Exception
                My.Computer.Audio.Play("\windows\media\chimes.wav")

            End Try
        End If
        ' Controls are enabled again before the summary is written and the logs are closed.
        FormEnable()

        ' Both dictionaries are emptied so the next run starts from empty tables.
        SourceDict.Clear()
        DestDict.Clear()

        ' Runs while both log files are still open.
        PrintFinalInformation()

        ' Uses the same condition as the open, so the unknown log is closed only if it was opened.
        If boolUnkLog Or boolExtUnkLog Then FileClose(intUnkLog)
        FileClose(intFOLog)

        btnStart.Text = "Start"
        btnClose.Text = "Exit"

    End Sub

    ''' <summary>
    ''' Builds a preview of the destination layout using fixed sample names. Each sort level adds
    ''' four children under every node of the level above, so four levels give 4, 16, 64 and then
    ''' 256 leaf nodes.
    ''' </summary>
    Private Sub DrawTreeView()

        Dim X() As Integer
        Dim Y As Integer
        Dim DirArray(,) As String

        ' Element 0 is unused; Y runs from 1 to 4 to match strSelectedType(1) through
        ' strSelectedType(4).
        ReDim X(0 To 5)
        ' Rows are sort kinds and columns 1 to 4 hold sample names; column 0 is unused.
        ReDim DirArray(0 To 10, 0 To 4)

        DirArray(0, 1) = "TTF Library"
        DirArray(0, 2) = "OTF Library"
        DirArray(0, 3) = "Type 1 Library"
        DirArray(0, 4) = "Raster Library"

        DirArray(1, 1) = "Absinth Creations"
        DirArray(1, 2) = "Bad Looking Fonts"
        DirArray(1, 3) = "Carpe Saponem Fonts"
        DirArray(1, 4) = "Davka Corporation"

        DirArray(2, 1) = "A Andreev"
        DirArray(2, 2) = "Bart H Shibata"
        DirArray(2, 3) = "Chank Diesel"
        DirArray(2, 4) = "Daniel Lanz"

        DirArray(3, 1) = "A New Hope Outline"
        DirArray(3, 2) = "Apparition"
        DirArray(3, 3) = "BaileysCat"
        DirArray(3, 4) = "CAC Lasko Condensed"

        DirArray(4, 1) = "A"
        DirArray(4, 2) = "B"
        DirArray(4, 3) = "C"
        DirArray(4, 4) = "D"

        DirArray(5, 1) = "Text"
        DirArray(5, 2) = "Script"
        DirArray(5, 3) = "Decorative"
        DirArray(5, 4) = "Pictorial"

        DirArray(6, 1) = "Cove"
        DirArray(6, 2) = "Obtuse Cove"
        DirArray(6, 3) = "Sqare Cove"
        DirArray(6, 4) = "Obtuae Square Cove"

        DirArray(7, 1) = "Very Light"
        DirArray(7, 2) = "Light"
        DirArray(7, 3) = "Thin"
        DirArray(7, 4) = "Book"

        DirArray(8, 1) = "A Foundry"
        DirArray(8, 2) = "B Foundry"
        DirArray(8, 3) = "C Foundry"
        DirArray(8, 4) = "D Foundry"

        DirArray(9, 1) = "A Family"
        DirArray(9, 2) = "B Family"
        DirArray(9, 3) = "C Family"
        DirArray(9, 4) = "D Family"

        DirArray(10, 1) = "AA"
        DirArray(10, 2) = "AB"
        DirArray(10, 3) = "AC"
        DirArray(10, 4) = "AD"

        ' Maps each level's selected sort name to a row of DirArray, with -1 for an empty or
        ' unknown name. For example, "Alpha by Font x 2" maps to row 10, which gives AA, AB, AC
        ' and AD.
        For Y = 1 To 4
            X(Y) = -1
            If strSelectedType(Y) = "Font Type" Then
                X(Y) = 0
            ElseIf strSelectedType(Y) = "Foundry" Then
                X(Y) = 1
            ElseIf strSelectedType(Y) = "Designer" Then
                X(Y) = 2
            ElseIf strSelectedType(Y) = "Family" Then
                X(Y) = 3
            ElseIf strSelectedType(Y) = "Alpha by Font" Then
                X(Y) = 4
            ElseIf strSelectedType(Y) = "Alpha by Font x 2" Then
                X(Y) = 10
            ElseIf strSelectedType(Y) = "Pan Family" Then
                X(Y) = 5
            ElseIf strSelectedType(Y) = "Pan Serif" Then
                X(Y) = 6
            ElseIf strSelectedType(Y) = "Pan Weight" Then
                X(Y) = 7
            ElseIf strSelectedType(Y) = "Alpha by Foundry" Then
                X(Y) = 8
            ElseIf strSelectedType(Y) = "Alpha by Family" Then
                X(Y) = 9
            End If
        Next

        TreeView.Nodes.Clear()
        TreeView.BeginUpdate()

        TreeView.Nodes.Add(cboDestination.Text)

        ' Stops at the first level set to -1, so any levels after it are not drawn even if they
        ' are set.
        For Y = 1 To 4
            If X(Y) = -1 Then Exit For

            Select Case Y

                Case 1
                    For Z As Integer = 1 To 4
                        TreeView.Nodes(0).Nodes.Add(DirArray(X(Y), Z))
                    Next

                ' Level 2 adds children under each of the four level-1 nodes at indexes 0 to 3.
                ' This relies on level 1 always adding exactly four nodes.
                Case 2
                    For A As Integer = 0 To 3
                        For Z As Integer = 1 To 4
                            TreeView.Nodes(0).Nodes(A).Nodes.Add(DirArray(X(Y), Z))
                        Next
                    Next

                Case 3
                    For B As Integer = 0 To 3
                        For A As Integer = 0 To 3
                            For Z As Integer = 1 To 4
                                TreeView.Nodes(0).Nodes(A).Nodes(B).Nodes.Add(DirArray(X(Y), Z))
                            Next
                        Next
                    Next

                Case 4
                    For C As Integer = 0 To 3
                        For B As Integer = 0 To 3
                            For A As Integer = 0 To 3
                                For Z As Integer = 1 To 4
                                    TreeView.Nodes(0).Nodes(A).Nodes(B).Nodes(C).Nodes.Add(DirArray(X(Y), Z))
                                Next
                            Next
                        Next
                    Next
            End Select

        Next

        TreeView.EndUpdate()
        ' Widens the form enough to show the tree with a 20-pixel margin; doProcess narrows it
        ' again.
        Me.Width = TreeView.Left + TreeView.Width + 20
        TreeView.Visible = True
        TreeView.BringToFront()
        TreeView.ExpandAll()
        btnTVClose.Visible = True

    End Sub

    ''' <summary>
    ''' Turns text taken from a font into something usable as one file or folder name.
    ''' </summary>
    Public Function FixFileName(ByVal Name As String) As String

        Dim S As Integer
        Dim Q As Integer

        If Name Is Nothing Then Return unKnown

        ' Names over 64 characters are cut back to the text before the first space; a name with
        ' no space is kept whole.
        If Name.Length > 64 Then
            Q = InStr(Name, " ")
            If Q > 0 Then Name = Strings.Left(Name, Q - 1)
        End If

        ' Starts from the platform's invalid file-name characters and adds ":", "?", "*" and "\"
        ' to the set.
        Dim strTemp As String = New String(Path.GetInvalidFileNameChars)

        strTemp &= ":"
        strTemp &= "?"
        strTemp &= "*"
        strTemp &= "\"

        ' Mid is 1-based, and the Mid statement replaces the character in place. For example,
        ' "Bold: Italic" becomes "Bold_ Italic".
        For S = 1 To Name.Length

            For Q = 1 To strTemp.Length
                If Mid(Name, S, 1) = Mid(strTemp, Q, 1) Then Mid(Name, S, 1) = "_"
            Next
        Next
        Return Name

    End Function

    ''' <summary>
    ''' Unlike FixFileName, this returns an empty string for Nothing.
    ''' </summary>
    Public Function FixPathName(ByVal name As String) As String

        If name Is Nothing Then Return ""

        ' "\" is not in this set, so folder separators survive, while ":" is replaced. For
        ' example, "C:\Fonts" becomes "C_\Fonts".
        Dim strTemp As String = New String(Path.GetInvalidPathChars)

        strTemp &= ":"
        strTemp &= "?"
        strTemp &= "*"

        For i As Integer = 1 To name.Length

            For q As Integer = 1 To strTemp.Length
                If Mid(name, i, 1) = Mid(strTemp, q, 1) Then Mid(name, i, 1) = "_"
            Next
        Next
        Return name

    End Function

    ''' <summary>
    ''' Locks the inputs a run reads, so the folders, sort levels and font types stay fixed while
    ''' files are processed. btnStart and btnClose are not in this list.
    ''' </summary>
    Private Sub FormDisable()

        cboSource.Enabled = False
        cboDestination.Enabled = False
        cboLevel1.Enabled = False
        cboLevel2.Enabled = False
        cboLevel3.Enabled = False
        cboLevel4.Enabled = False
        cbType1.Enabled = False
        cbTTF.Enabled = False
        cbOTF.Enabled = False
        cbRaster.Enabled = False
        btnReset.Enabled = False
        btnList.Enabled = False
        btnBrowseSource.Enabled = False
        btnBrowseDestination.Enabled = False
        FileToolStripMenuItem.Enabled = False
        ToolsToolStripMenuItem.Enabled = False
        HelpToolStripMenuItem.Enabled = False

    End Sub

    ''' <summary>
    ''' Unlocks exactly the controls FormDisable locks.
    ''' </summary>
    Private Sub FormEnable()

        cboSource.Enabled = True
        cboDestination.Enabled = True
        cboLevel1.Enabled = True
        cboLevel2.Enabled = True
        cboLevel3.Enabled = True
        cboLevel4.Enabled = True
        cbType1.Enabled = True
        cbTTF.Enabled = True
        cbOTF.Enabled = True
        cbRaster.Enabled = True
        btnReset.Enabled = True
        btnList.Enabled = True
        btnBrowseSource.Enabled = True
        btnBrowseDestination.Enabled = True
        FileToolStripMenuItem.Enabled = True
        ToolsToolStripMenuItem.Enabled = True
        HelpToolStripMenuItem.Enabled = True

    End Sub

    ''' <summary>
    ''' Saves user settings to disk when the form closes, so they are kept for the next session.
    ''' </summary>
    Private Sub Main_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        My.Settings.Save()

    End Sub

End Class
