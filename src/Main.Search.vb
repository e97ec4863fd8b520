' Matches font-name strings against lookup tables held in the form's arrays (assumptions,
' foundries, designers, vendors), writes an HTML cross-reference of the sorted work list, keeps
' most-recently-used source and destination lists in the settings, and walks a source tree sorting
' files by content hash. The foundry and designer lookups count hits per row in parallel counter
' arrays. HashSource shares SourceDict and DestDict with the rest of the form and keeps its own
' static counters across calls. It reports progress through ShowSourceCount, which yields to the
' UI so status text updates while the walk runs.
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Text


Partial Public Class Main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns the index of the first row whose column-0 pattern matches fname, or -1 when none
    ''' does; rows are tried in order, so earlier rows win.
    ''' </summary>
    Public Function SearchAssumption(ByVal fname As String) As Integer

        Dim Idx As Integer

        For Idx = 0 To UBound(arAssumptions)
            ' A plain Like match lets the table row itself use wildcards.
            If fname Like (arAssumptions(Idx, 0)) Then Return Idx
            ' In a Like pattern "[?]" is a literal question mark, so pattern "Foo" also matches
            ' the name "Foo?".
            If fname Like String.Concat(arAssumptions(Idx, 0), "[?]") Then Return Idx
            ' Here "(?)" means a literal parenthesis, any one character, then a closing
            ' parenthesis, so pattern "Foo" matches "Foo(2)".
            If fname Like String.Concat(arAssumptions(Idx, 0), "(?)") Then Return Idx
        Next

        Return -1
    End Function

    ''' <summary>
    ''' Returns the foundry name (column 1) of the matching row, or an empty string, and counts the
    ''' hit in arFoundryCounter.
    ''' </summary>
    Public Function SearchFoundry(ByVal strString As String) As String

        Dim Idx As Integer      ' Array Index
        Dim strKey As String

        strKey = strString.ToLower
        'check the details of the fn

        For Idx = UBound(arFoundry) To 0 Step -1
            ' In Visual Basic a string compared with Nothing is equal to the empty string too, so
            ' rows with a blank result are skipped.
            If arFoundry(Idx, 1) = Nothing Then Continue For
            Try
                ' Wrapping the row's key in asterisks turns the Like test into a substring search
                ' of the lowercased input; the loop runs from the last row down, so later rows
                ' take precedence.
                If strKey Like ("*" + arFoundry(Idx, 0) + "*") Then
                    arFoundryCounter(Idx) += 1
                    Return arFoundry(Idx, 1)
                End If
            Catch ex As ArgumentException
                'a poorly construced regex Like will clean up later
            End Try
        Next

        Return ""
    End Function

    ''' <summary>
    ''' Maps a lowercased look string to a designer name (column 1) by substring pattern, counting
    ''' hits per row in arDesignerCounter.
    ''' </summary>
    Public Function SearchDesigner(ByVal strString As String) As String

        Dim Idx As Integer      ' Array Index
        Dim strKey As String

        ' The loop starts one below the upper bound, so the top row of arDesigner is not tested.
        strKey = strString.ToLower

        If Len(strString) = 0 Then Return ""

        ' This conversion goes from Look to Designer Name
        For Idx = UBound(arDesigner) - 1 To 0 Step -1
            ' Rows with a blank or missing pattern are skipped, since an empty pattern between
            ' asterisks would match everything.
            If arDesigner(Idx, 0) = Nothing Then Continue For
            Try
                If strKey Like ("*" + arDesigner(Idx, 0) + "*") Then
                    arDesignerCounter(Idx) += 1
                    Return arDesigner(Idx, 1)
                End If
            Catch ex As ArgumentException
                'a poorly construced regex Like will clean up later
            End Try
        Next

        Return ""
    End Function

    ''' <summary>
    ''' Looks up a vendor code by exact match and returns its foundry (column 1) and designer
    ''' (column 2), or an empty structure when the input is empty or unmatched.
    ''' </summary>
    Public Function SearchVendors(ByVal strVendor As String) As struFoundryDesigner

        Dim Idx As Integer      ' Array Index
        Dim FoundryDesigner As New struFoundryDesigner
        Dim strKey As String
        Dim i As Integer

        If Len(strVendor) = 0 Then Return FoundryDesigner


        strKey = strVendor.ToLower
        ' Only the first four characters are checked for a NUL, and the key is cut there, so "abc"
        ' followed by a NUL becomes "abc".
        For i = 0 To 3
            If strKey.Substring(i, 1) = Chr(0) Then
                strKey = strKey.Substring(0, i)
                Exit For
            End If
        Next
        strKey = strKey.Trim

        ' The scan runs from the last row down, so a later duplicate vendor code wins.
        For Idx = UBound(arVendor) To 0 Step -1
            Try
                If strKey = arVendor(Idx, 0) And Not strKey = "" Then
                    If FoundryDesigner.Designer = "" Then FoundryDesigner.Designer = arVendor(Idx, 2)
                    If FoundryDesigner.Foundry = "" Then FoundryDesigner.Foundry = arVendor(Idx, 1)
                    ' The log line is written only when the unknown-font log is on, after both
                    ' fields are filled.
                    If boolUnkLog Then PrintLine(intUnkLog, String.Format("Designer {0} / Foundry {1} replaced from Vendor {2}", FoundryDesigner.Designer, FoundryDesigner.Foundry, strKey))
                    Return FoundryDesigner
                End If
            Catch ex As ArgumentException
                'poorly constructed regex allowed by program to error out, log silently
            End Try
        Next

        Return New struFoundryDesigner
    End Function
    ''' <summary>
    ''' Writes FontOrg.htm into strLogFilePath from alWork, whose rows hold semicolon-separated
    ''' fields: 0 to 3 are heading levels, 4 and 5 supply the file name and extension, and 6 the
    ''' organised folder.
    ''' </summary>
    Private Sub BuildHTML()

        Dim fnum As Integer
        Dim pline As String
        Dim arFields() As String
        Dim arPrevFields() As String = New String() {"", "", "", "", ""}
        Dim strFFN As String = ""
        Dim strExt As String = ""
        Dim strOrgPath As String = ""


        ' FreeFile hands out an unused file number so the report does not collide with the open
        ' log files.
        fnum = FreeFile()

        FileOpen(fnum, strLogFilePath + "\" + "FontOrg.htm", OpenMode.Output, OpenAccess.Write, OpenShare.Shared)

        PrintLine(fnum, "<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.01 Strict//EN"">")
        PrintLine(fnum, "<html>")
        PrintLine(fnum, "<head>")
        PrintLine(fnum, "<title>FontOrg Font XREF</title>")
        PrintLine(fnum, "</head>")
        PrintLine(fnum, "<style type=""text/css"">")
        PrintLine(fnum, "<!--")
        PrintLine(fnum, ".ind25 { padding-left: 25pt; }")
        PrintLine(fnum, ".ind50 { padding-left: 50pt; }")
        PrintLine(fnum, ".ind75 { padding-left: 75pt; }")
        PrintLine(fnum, ".ind100 { padding-left: 100pt; }")
        PrintLine(fnum, "-->")
        PrintLine(fnum, "</style>")
        PrintLine(fnum, "<body>")
        PrintLine(fnum, "FontOrg - font organization program<br/>")
        PrintLine(fnum, "Explorer based cross reference<br/>")
        PrintLine(fnum, "(c) 2006-2012 Example Author<br/>")
        PrintLine(fnum, "<br/>")

        For Each pline In alWork
            arFields = Strings.Split(pline, ";")
            strFFN = IO.Path.GetFileNameWithoutExtension(arFields(4))
            strExt = IO.Path.GetExtension(arFields(5))
            strOrgPath = Trim(arFields(6))
            ' arPrevFields holds the previous row's fields, so a heading prints only when it
            ' changes. This relies on alWork being sorted with equal groups adjacent, and a new top
            ' group reprints levels 1 to 3.
            If Not arFields(0) = arPrevFields(0) Then
                arPrevFields(1) = ""
                arPrevFields(2) = ""
                arPrevFields(3) = ""
                PrintLine(fnum, "<b>" & arFields(0) & "</b><br/>")
            End If

            ' An empty level prints nothing, so a font can sit directly under a higher heading.
            If Not arFields(1) = arPrevFields(1) And Not arFields(1) = "" Then
                PrintLine(fnum, "<span class = ind25>" + arFields(1) + "</span><br/>")
            End If
            If Not arFields(2) = arPrevFields(2) And Not arFields(2) = "" Then
                PrintLine(fnum, "<span class = ind50>" + arFields(2) + "</span><br/>")
            End If
            If Not arFields(3) = arPrevFields(3) And Not arFields(3) = "" Then
                PrintLine(fnum, "<span class = ind75>" + arFields(3) + "</span><br/>")
            End If

            ' For a .pfb outline the link points at the matching .pfm, so "Foo.pfb" in folder D
            ' becomes a link to D\Foo.pfm labelled Foo.
            If strExt = ".pfb" Then
                PrintLine(fnum, "<span class = ind100><a href=""file://" & strOrgPath & "\" & strFFN & ".pfm""><em>" & strFFN & "</em></a></span><br/>")
            Else
                PrintLine(fnum, "<span class = ind100><a href=""file://" & strOrgPath & "\" & strFFN & strExt & """><em>" & strFFN & "</em></a></span><br/>")
            End If

            ' The current row becomes the comparison row for the next one.
            arPrevFields = arFields

        Next

        PrintLine(fnum, "</body>")
        PrintLine(fnum, "</html>")

        FileClose(fnum)

        ' Opens the report with the default handler for .htm. Mono hands no document to the
        ' desktop's opener, so there the opener, xdg-open, is started itself.
        If Environment.OSVersion.Platform = PlatformID.Unix Then
            Process.Start("xdg-open", """" + strLogFilePath + "/" + "FontOrg.htm" + """")
        Else
            Process.Start(strLogFilePath + "\" + "FontOrg.htm")
        End If

    End Sub
    ''' <summary>
    ''' Rebuilds text from a string holding two-byte units, high byte first: a pair (0, "A") becomes
    ''' "A", and any other pair becomes the character 256 × first + second.
    ''' </summary>
    Private Function StringFromUnicode(ByVal strIn As String) As String
        Dim strRet As StringBuilder
        Dim Idx, Bnd As Integer

        Bnd = strIn.Length
        If Bnd = 0 Then Return ""
        ' An odd trailing character is dropped, so a five-character input yields two output
        ' characters.
        If (Bnd Mod 2) = 1 Then Bnd -= 1

        strRet = New StringBuilder
        For Idx = 0 To Bnd - 1 Step 2

            If (Asc(strIn.Substring(Idx, 1)) = 0) Then
                strRet.Append(strIn.Substring(Idx + 1, 1))
            Else
                strRet.Append(ChrW((256 * Asc(strIn.Substring(Idx, 1)) + Asc(strIn.Substring(Idx + 1, 1)))))
            End If

        Next

        Return strRet.ToString

    End Function
    ''' <summary>
    ''' Saves the settings value for the source box, not the box's current text, into the source MRU
    ''' list.
    ''' </summary>
    Private Sub cboSource_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSource.Leave
        If Not My.Settings.cboSource = "" Then
            Me.SaveMRUList("Source", My.Settings.cboSource)
        End If
    End Sub
    ''' <summary>
    ''' Leaving the destination box enables the first level box and records the destination; its
    ''' text is put back afterwards.
    ''' </summary>
    Private Sub cboDestination_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDestination.Leave
        Dim temp As String = Me.cboDestination.Text
        Me.cboLevel1.Enabled = True
        Me.SaveMRUList("Destination", Me.cboDestination.Text)
        Me.cboDestination.Text = temp
    End Sub
    ''' <summary>
    ''' Key preview is switched off while the About dialog is shown modally and restored once it
    ''' closes.
    ''' </summary>
    Private Sub ToolStripMenuItem_AboutClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        KeyPreview = False
        frmAbout.ShowDialog(Me)
        KeyPreview = True
    End Sub
    Private Sub ToolStripMenuItem_ExitClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        'exit gracefully (isomorphic to click x control)
        Me.Close()
    End Sub
    ''' <summary>
    ''' The timer fires once, a second after start, to bring the form to full opacity.
    ''' </summary>
    Private Sub InitializeTimer()

        ' Set Timer interval 1000 ms.
        Timer1.Interval = 1000
        Timer1.Enabled = True
    End Sub 'InitializeTimer
    ''' <summary>
    ''' The tick disables the timer first so it acts only once, then raises Opacity in 0.05 steps
    ''' until it reaches 1.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal Sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Stops timer.
        Timer1.Enabled = False

        Do While Me.Opacity < 1
            Me.Opacity += 0.05
        Loop
    End Sub 'Timer1_Tick
    ''' <summary>
    ''' Fills a combo box from the saved semicolon-joined MRU string after deDupe; any value other
    ''' than "source", in any case, loads the destination list.
    ''' </summary>
    Private Sub LoadMRUList(ByVal which As String)

        Dim ArrayI As ArrayList
        Dim Item As Object
        Dim whichList As String

        If which.ToLower = "source" Then
            whichList = My.Settings.mruSource
            ArrayI = New ArrayList(whichList.Split(";".ToCharArray))
            ArrayI = deDupe(ArrayI)
            For Each item In ArrayI
                Me.cboSource.Items.Add(item)
            Next item
        Else
            whichList = My.Settings.mruDestination
            Dim arrayD As New ArrayList(whichList.Split(";".ToCharArray))
            arrayD = deDupe(arrayD)
            For Each item In arrayD
                Me.cboDestination.Items.Add(item)
            Next item
        End If

    End Sub
    ''' <summary>
    ''' Merges the combo's items with fname, removes duplicates and stores the list, joined by
    ''' semicolons, back in the settings at once.
    ''' </summary>
    Private Sub SaveMRUList(ByVal which As String, ByVal fname As String)

        If fname Is Nothing Then
            Exit Sub
        End If

        Dim mru As String = ""
        Dim arrayI As New ArrayList
        Dim Item As Object

        'add the current fname to comboBox items
        If Environment.OSVersion.Platform = PlatformID.Unix Then
            ' Unix file names tell case apart, so the name is kept as given.
        Else
            ' Windows paths ignore case, so proper-casing lets names differing only in case
            ' collapse in deDupe.
            fname = StrConv(fname, VbStrConv.ProperCase)
        End If

        If which.ToLower = "source" Then

            If cboSource.Items.Count > 0 Then
                For Each Item In Me.cboSource.Items
                    arrayI.Add(Item)
                Next Item
            End If

            arrayI.Add(fname)
            arrayI = deDupe(arrayI)

            For Each Item In arrayI
                mru = mru & Item.ToString & ";"
            Next Item

            ' fname is appended once more at the end, so the saved string may hold it twice;
            ' LoadMRUList's deDupe collapses the repeat.
            mru = mru & fname & ";"
            My.Settings.mruSource = mru
            My.Settings.Save()

        Else

            For Each Item In Me.cboDestination.Items
                arrayI.Add(Item)
            Next Item

            arrayI.Add(fname)
            arrayI = deDupe(arrayI)
            For Each Item In arrayI
                mru = mru & Item.ToString & ";"
            Next Item

            mru = mru & fname & ";"
            My.Settings.mruDestination = mru
            My.Settings.Save()

        End If

    End Sub
    ''' <summary>
    ''' Removes every item that appears inside a later item, so ["a","b","a"] gives ["b","a"] and
    ''' ["C:\Fonts","C:\Fonts\New"] gives only the longer path; the later entry always survives.
    ''' </summary>
    Public Function deDupe(ByVal arrayIn As ArrayList) As ArrayList
        Dim Idx As Integer = 0
        Dim Indx As Integer = 1
        Dim arrayOut As ArrayList

        For Idx = 0 To arrayIn.Count - 1
            For Indx = Idx + 1 To arrayIn.Count - 1
                ' Items found redundant are blanked in place, which also changes the caller's
                ' list, then filtered out below.
                If arrayIn(Idx) IsNot "" And arrayIn(Indx).Contains(arrayIn(Idx)) Then
                    arrayIn(Idx) = ""
                End If
            Next Indx
        Next Idx

        arrayOut = New ArrayList
        For Idx = 0 To arrayIn.Count - 1
            If arrayIn(Idx) IsNot "" Then arrayOut.Add(arrayIn(Idx))
        Next Idx
        Return arrayOut
    End Function
    ''' <summary>
    ''' Hashes every file in srcdir and, when optSubdirectories is set, its subdirectories, sorting
    ''' each into SourceDict or reporting it as a duplicate.
    ''' </summary>
    Private Sub HashSource(ByVal srcdir As String)

        ' Static counters survive across recursive calls and across runs until boResetSource is
        ' set, so totals cover the whole tree.
        Static intDirCount As Integer = 0
        Static intFileCount As Integer = 0
        Static intDupeCount As Integer = 0
        Dim subdir As String = ""
        Dim srcfile As String = ""
        Dim srchash As String = ""

        If boResetSource Then
            intDirCount = 0
            intFileCount = 0
            intDupeCount = 0
            boResetSource = False
        End If

        ' Only the first call of a run sees all counters at zero and scans srcdir's own files;
        ' recursive calls skip straight to their subdirectories, because each subdirectory's files
        ' are scanned by its parent's loop below.
        If intDirCount + intFileCount + intDupeCount = 0 Then
            intDirCount += 1
            For Each srcfile In GetFiles(srcdir, FileIO.SearchOption.SearchTopLevelOnly, arExt)

                intFileCount += 1

                ShowSourceCount(srcdir, intDirCount, intFileCount, intDupeCount)

                srchash = GenerateHash(srcfile)

                If DestDict.ContainsKey(srchash) Then 'if FileName is in Destination
                    'is full file path and name match a destination key value pair
                    If LCase(DestDict.Item(srchash).ToString) = LCase(srcfile) Then
                        DestDict.Remove(srchash)
                        SourceDict.Add(srchash, srcfile)
                    Else
                        ' Print leaves the log line open so HandleOneDuplicateFile's output can
                        ' join it; the PrintLine below ends the line.
                        Print(intFOLog, vbTab + srcfile + " is a hashed duplicate of " + DestDict.Item(srchash))
                        HandleOneDuplicateFile(srcfile)
                        intDupeCount += 1
                        PrintLine(intFOLog, "")
                    End If
                ElseIf SourceDict.ContainsKey(srchash) Then 'if FileName is in Source
                    '3/1/08 testing with file in destination but collides in source too
                    Print(intFOLog, vbTab + srcfile + " is a hashed duplicate of " + SourceDict.Item(srchash))
                    HandleOneDuplicateFile(srcfile)
                    intDupeCount += 1
                    PrintLine(intFOLog, "")
                Else    'normalcy
                    SourceDict.Add(srchash, srcfile)
                End If

                ' Cancellation is checked after every file so a long scan stops promptly.
                If optCancel Then
                    Exit Sub
                End If
            Next
        End If
        If optSubdirectories Then
            For Each subdir In IO.Directory.GetDirectories(srcdir)

                intDirCount += 1

                ShowSourceCount(subdir, intDirCount, intFileCount, intDupeCount)
                ' The existence check covers a directory that disappears between listing and
                ' scanning.
                If Not IO.Directory.Exists(subdir) Then
                    PrintLine(intFOLog, vbTab + "***** " + subdir + " not found as expected!")
                Else

                    ' Directories longer than 248 characters are reported and skipped, including
                    ' their subdirectories, since Continue For also bypasses the recursion.
                    If subdir.Length > 248 Then 'account for 13.3 filename
                        MsgBox(String.Format("Directory: {0} is not valid and will be skipped.", subdir), MsgBoxStyle.OkOnly, "FontOrg: Too Long")
                        Continue For
                    End If

                    For Each srcfile In GetFiles(subdir, FileIO.SearchOption.SearchTopLevelOnly, arExt)

                        intFileCount += 1

                        ShowSourceCount(subdir, intDirCount, intFileCount, intDupeCount)
                        srchash = GenerateHash(srcfile)

                        If DestDict.ContainsKey(srchash) Then
                            'is full file path and name match a destination key value pair
                            If LCase(DestDict.Item(srchash).ToString) = LCase(srcfile) Then
                                SourceDict.Add(srchash, srcfile)
                                DestDict.Remove(srchash)
                            Else
                                Print(intFOLog, vbTab + srcfile + " is a hashed duplicate of " + DestDict.Item(srchash))
                                HandleOneDuplicateFile(srcfile)
                                intDupeCount += 1
                                PrintLine(intFOLog, "")
                            End If
                        ElseIf SourceDict.ContainsKey(srchash) Then 'if FileName is in Source
                            '3/1/08 testing with file in destination but collides in source too
                            Print(intFOLog, vbTab + srcfile + " is a hashed duplicate of " + SourceDict.Item(srchash))
                            HandleOneDuplicateFile(srcfile)
                            intDupeCount += 1
                            PrintLine(intFOLog, "")
                        Else
                            SourceDict.Add(srchash, srcfile)
                        End If
                        If optCancel Then
                            Exit Sub
                        End If
                    Next
                End If
                If optCancel Then
                    Exit Sub
                Else
                    ' Recursing here makes this subdirectory's children get their files scanned by
                    ' this same inner loop one level down.
                    HashSource(subdir)
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Shows the directory being scanned and the running directory, file and duplicate counts, then
    ''' DoEvents lets pending UI messages run so the form repaints during the walk.
    ''' </summary>
    Private Sub ShowSourceCount(ByVal SrcDir As String, ByVal intDir As Integer, ByVal IntFile As Integer, ByVal IntDup As Integer)
        tsStatus.Text = "Scanning Source: " & AbbrevDir(SrcDir)
        SourceStatus.Text = String.Format("Dirs/Files/Dupes {0} / {1} / {2}", intDir, IntFile, IntDup)
        Application.DoEvents()
    End Sub
End Class
