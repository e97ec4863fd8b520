Imports VB = Microsoft.VisualBasic
Imports System.IO

Partial Public Class Main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' This walks an NE-format file: DOS header, NE header, resource table, then each font
    ''' resource. intFOLog must be open, and every exit passes through L0.
    ''' </summary>
    Private Sub ProcessFON(ByVal foundfile As String)
        ' Must figure out the file type before calling
        Dim strFileExtension As String
        Dim strFileOldName As String
        Dim strFileNewName As String
        strFileExtension = IO.Path.GetExtension(foundfile)
        strFileOldName = IO.Path.GetFileNameWithoutExtension(foundfile)
        Dim strDirectoryName As String = IO.Path.GetDirectoryName(foundfile)
        strFileNewName = strFileOldName
        Dim strFriendlyName As String = ""
        Dim strDesigner As String = ""
        Dim strPostScriptName As String = ""
        Dim strDescription As String
        Dim strFoundry As String = ""
        Dim strDestinationDirectory As String
        Dim strTypeFace As String
        Dim strNonRes01 As String = ""
        Dim strNonRes02 As String
        Dim intTypeID, intContinue, intResourcePos As Integer
        Dim RetVal As Long
        Dim intAssumptionIndex As Integer
        Dim fnum As Integer
        Dim shtAlignment As Short
        Dim objDOSHeader As DOSHeader
        Dim objNEHeader As NEHeader
        Dim objResTypeInfo As ResTypeInfo
        Dim objResNameInfo As ResNameInfo
        Dim objFNTHeader As FNTFileHeader

        '   Display filename in foLog
        Print(intFOLog, vbTab & strFileOldName & strFileExtension & vbTab)
        ' Open file and test for header information on the file
        Try
            fnum = FreeFile()
            ' Binary mode with a lock means the file is held exclusively while its headers are
            ' read. A failed open logs the file as invalid.
            FileOpen(fnum, foundfile, OpenMode.Binary, OpenAccess.Read, OpenShare.LockReadWrite, -1)
        Catch
            Call FileClose(fnum)
            Call HandleOneInvalidFile("unable to open file, not processed", foundfile)
            GoTo L0
        End Try
        RetVal = LOF(fnum)
        If RetVal = 0 Then
            FileClose(fnum)
            Call HandleOneInvalidFile("zero length file, not processed", foundfile)
            GoTo L0
        ElseIf RetVal <= Len(objDOSHeader) Then ' those files smaller than DOS header
        Else
            FileGet(fnum, objDOSHeader, 1)
        End If
        ' A file no longer than the DOS header skips the read above and leaves the structure at
        ' its default zeros, so this test rejects it too.
        If objDOSHeader.offRelocTbl < 40 OrElse objDOSHeader.offset = 0 Then
            ' not an NE exe file; no rscTblOffset (fnt) exists
            FileClose(fnum)    'close open font file
            Call HandleOneInvalidFile("Bad pointer to NE header", foundfile)
            GoTo L0
        Else
            'File point to offset of NE header. offsetE_lfanew is already 0 based
            RetVal = objDOSHeader.offset + 1
            If RetVal > LOF(fnum) Then
                ' not an NE exe file; NE hdr beyond eof
                FileClose(fnum)    'close open font file
                Call HandleOneInvalidFile("Pointer to NE header beyond eof", foundfile)
                GoTo L0
            ElseIf RetVal <= 0 Then
                ' not an NE exe file; NE hdr beyond bof
                FileClose(fnum)    'close open file
                Call HandleOneInvalidFile("Pointer to NE header beyond bof", foundfile)
                GoTo L0
            End If
            FileGet(fnum, objNEHeader, RetVal)
            ' 78 and 69 are the ASCII codes for "N" and "E".
            If objNEHeader.ID1 <> 78 OrElse objNEHeader.ID2 <> 69 Then
                ' not an NE exe file; no NE hdr
                FileClose(fnum)    'close open font file
                Call HandleOneInvalidFile("Missing NE header", foundfile)
                GoTo L0
            End If
            ' The resource table offset is relative to the NE header, and RetVal is already the
            ' 1-based position of that header, so the sum is also 1-based.
            RetVal = RetVal + objNEHeader.offsetResourceTbl
            If RetVal > LOF(fnum) Then
                FileClose(fnum)    'close open font file
                Call HandleOneInvalidFile("Pointer to resource table beyond eof", foundfile)
                GoTo L0
            End If
            FileGet(fnum, shtAlignment, RetVal)
            If shtAlignment < 10 Then ' verify shift count is within range per MS KB article Q65122
                ' The first word of the resource table is a shift count, turned here into a unit
                ' size. For example, shift 4 gives 16-byte units, and the largest accepted shift,
                ' 9, gives 512, which still fits in a Short.
                shtAlignment = 2 ^ shtAlignment
            Else
                FileClose(fnum)    'close open font file
                Call HandleOneInvalidFile("Invalid alignment shift", foundfile)
                GoTo L0
            End If
            ' This steps past the shift word to the first type entry.
            RetVal = RetVal + Len(shtAlignment)

            strTypeFace = ""
            strDescription = ""
            strNonRes02 = Space(objNEHeader.lenNonRes)
            FileGet(fnum, strNonRes02, objNEHeader.offsetNonResNameTbl + 1, False)
            ' The first byte of the non-resident name table is a length prefix. If it is 0 there
            ' is no description to split.
            intContinue = Asc(strNonRes02.Substring(0, 1))
            If intContinue > 0 Then
                strNonRes02 = strNonRes02.Substring(1, strNonRes02.Length - 1)
                ' The text before the first colon becomes the typeface and the text after it the
                ' description, cut at the first null.
                intContinue = strNonRes02.IndexOf(":")
                If intContinue >= 0 Then
                    strTypeFace = strNonRes02.Substring(0, intContinue).Trim
                    strTypeFace = strTypeFace.ToLower.Replace("fontres", " ")
                    strTypeFace = strTypeFace.TrimStart()
                    strDescription = strNonRes02.Substring(intContinue + 1).Trim
                    intContinue = strDescription.IndexOf(vbNullChar)
                    If intContinue >= 0 Then
                        strDescription = strDescription.Substring(0, intContinue)
                    End If
                End If
            End If
            Do
                'Get type information
                FileGet(fnum, objResTypeInfo, RetVal)
                RetVal = RetVal + Len(objResTypeInfo)
                ' A zero type ID ends the table. A type with no resources also ends the walk here.
                If objResTypeInfo.typeID = 0 OrElse objResTypeInfo.resourceCount = 0 Then Exit Do
                ' With the high bit clear the type ID is a name offset, not a number. It is mapped
                ' to 0 so that entry's resources are skipped.
                If (objResTypeInfo.typeID And &H8000S) = 0 Then
                    intTypeID = 0
                Else
                    intTypeID = objResTypeInfo.typeID And &H7FFFS
                End If
                If intTypeID = 8 Then ' font type 0x8008h
                    ' access resource information structure
                    Dim i As Integer
                    For i = 1 To objResTypeInfo.resourceCount
                        FileGet(fnum, objResNameInfo, RetVal)
                        RetVal = RetVal + Len(objResNameInfo)
                        intResourcePos = objResNameInfo.offset
                        ' Resource offsets are counted in alignment units, so they are scaled by
                        ' shtAlignment and then made 1-based. For example, offset 32 with
                        ' shtAlignment = 16 gives byte 512, which is read at position 513.
                        intResourcePos = intResourcePos * shtAlignment + 1
                        FileGet(fnum, objFNTHeader, intResourcePos)
                        strNonRes02 = Space(128)
                        FileGet(fnum, strNonRes02, intResourcePos + objFNTHeader.offsetFaceName, False)
                        intContinue = strNonRes02.IndexOf(vbNullChar)
                        If intContinue >= 0 Then
                            strNonRes02 = strNonRes02.Substring(0, intContinue)
                        End If
                        strNonRes02 = Space(60)
                        ' This reads the 60-byte field that follows the version and size fields,
                        ' cut at the first null. Only the first font resource fills
                        ' strFriendlyName.
                        FileGet(fnum, strNonRes02, intResourcePos + Len(objFNTHeader.version) + Len(objFNTHeader.size), False)
                        strNonRes02 = strNonRes02.Trim()
                        intContinue = strNonRes02.IndexOf(vbNullChar)
                        If intContinue >= 0 Then
                            strNonRes02 = strNonRes02.Substring(0, intContinue)
                        End If
                        If strFriendlyName = "" Then
                            strFriendlyName = strNonRes02
                        End If
                    Next i
                Else
                    ' gotta skip through to get to the next font type
                    RetVal = RetVal + objResTypeInfo.resourceCount * Len(objResNameInfo)
                End If
            Loop
            FileClose(fnum)   'close open font file
            If strFoundry = "" Then
                strFoundry = SearchFoundry(strFriendlyName)
            End If
            If strFoundry = "" Then
                strFoundry = SearchFoundry(strNonRes01)
            End If
            If strDesigner = "" Then
                strDesigner = SearchDesigner(strDescription)
            End If
            If strDesigner = "" Then
                strDesigner = SearchDesigner(strFriendlyName)
            End If
            If strDesigner = "" Then
                strDesigner = SearchDesigner(strNonRes01)
            End If
            '       search assumptions here
            If optUseAssumptions Then
                intAssumptionIndex = SearchAssumption(strFileOldName)
                If intAssumptionIndex >= 0 Then
                    Print(intFOLog, " (assumed) ")
                    'assumptions override reality
                    If optOverrideReality Then
                        strFoundry = arAssumptions(intAssumptionIndex, 1)
                        strDesigner = arAssumptions(intAssumptionIndex, 2)
                    Else
                        If strFoundry = "" Then
                            strFoundry = arAssumptions(intAssumptionIndex, 1)
                        End If
                        If strDesigner = "" Then
                            strDesigner = arAssumptions(intAssumptionIndex, 2)
                        End If
                    End If
                End If
            End If
            If LIST Then
                'Load the array
                addToArray(strFileExtension, strFileOldName, strFoundry, strDesigner, strPostScriptName, strDirectoryName, strFileOldName)
            Else
                ' A font reaches the unknown log only when both foundry and designer are blank.
                If boolUnkLog AndAlso strFoundry = "" AndAlso strDesigner = "" Then
                    ' Create log of unknowns
                    PrintLine(intUnkLog, Trim(strFileOldName) & Trim(strFileExtension) & vbTab & strFriendlyName)
                End If
                If strFileOldName.Length < 1 Then
                    PrintLine(intFOLog, String.Format("Invalid filename {0}", strFileOldName))
                Else
                    strDestinationDirectory = CreateNewDirectory(strFileExtension, strFileOldName, strFoundry, strDesigner, strPostScriptName)
                    ' Load & install the font before copying it
                    RetVal = AddFontResource(foundfile)
                    If RetVal > 0 Then
                        RemoveFontResource(foundfile) ' successful; remove active resource
                    Else
                        Call HandleOneInvalidFile("Unable to install", foundfile)
                        GoTo L0
                    End If
                    ' verify directory existence
                    If My.Computer.FileSystem.DirectoryExists(cboDestination.Text & strDestinationDirectory) = False Then
                        ' directory missing; create new directory
                        My.Computer.FileSystem.CreateDirectory(cboDestination.Text & strDestinationDirectory)
                    End If
                    strFileNewName = strFileOldName
                    If Not IsValidFileName(strFileNewName) Then
                        strFileNewName = FixFileName(strFileNewName)
                    End If
                    Call PutOneFile(foundfile, strDestinationDirectory)
                End If
            End If
        End If
' Every path, errors included, ends here so each file gets exactly one log line.
L0:     'goto point for errors
        PrintLine(intFOLog, "")     ' advance to next line in log file
    End Sub 'test For .fon files

    ''' <summary>
    ''' This routine puts a single Type 1 font file and its companion files into the destination directory
    ''' </summary>
    ''' <param name="foundfile">points to a single file as reported by the search routine</param>
    Private Sub ProcessType1(ByVal foundfile As String)
        ' myExts(0) is the name reported in the log, whether or not that file exists.
        Dim myExts() As String = {".pfb", ".pfm", ".cfg", ".afm", _
                                                 ".inf", ".pfa", ".atm", ".mmm", ".amm"}
        Dim myExtrasExts() As String = {".doc", ".txt", ".wri", ".pdf", _
                                                 ".info", ".nfo"}
        ' Must figure out the file type before calling
        Dim strFileExtension, strDirectoryName, strFileOldName, strFileNewName As String
        strDirectoryName = IO.Path.GetDirectoryName(foundfile)
        strFileOldName = IO.Path.GetFileNameWithoutExtension(foundfile)
        strFileExtension = IO.Path.GetExtension(foundfile)
        strFileNewName = ""
        Dim strfileoldbase As String = strFileOldName ' preserve original base name
        Dim strDestinationDirectory As String = ""

        Dim RetVal As Integer
        Dim intI, intContinue, intContinue2 As Integer
        ' 65 is the character code of "A", the first uniqueness suffix.
        Dim intSeek As Integer = 65 ' append filenames with uniqueness if necessary

        Dim strCopyright As String = ""
        Dim strPostScriptName As String = ""
        Dim strFoundry As String = ""
        Dim strDesigner As String = ""
        Dim strUniqueID As String = ""
        Dim boolContinue As Boolean = True

        '   Process for Type 1 files
        Dim inFile As IO.StreamReader ' file handler for reading Type 1
        Dim strTextLineIn As String
        Dim intAssumptionIndex As Integer

        '   Display filename in foLog
        Print(intFOLog, vbTab & strFileOldName & strFileExtension & vbTab)
        inFile = My.Computer.FileSystem.OpenTextFileReader(foundfile)
        strTextLineIn = inFile.ReadLine()
        strTextLineIn = LCase(strTextLineIn)
        Do
            ' Lines starting with "%" are PostScript comments and are ignored.
            If VB.Left(strTextLineIn, 1) <> "%" Then
                If InStr(strTextLineIn, "/familyname") > 0 Then
                    intContinue = InStr(strTextLineIn, "(")
                    intContinue2 = InStr(intContinue, strTextLineIn, ")")
                    strPostScriptName = Mid(strTextLineIn, intContinue + 1, intContinue2 - intContinue - 1)
                ElseIf InStr(strTextLineIn, "/fullname") > 0 Then ' try again
                    intContinue = InStr(strTextLineIn, "(")
                    intContinue2 = InStr(intContinue, strTextLineIn, ")")
                ElseIf InStr(strTextLineIn, "/notice") > 0 Or InStr(strTextLineIn, "copyright") > 0 Or InStr(strTextLineIn, "\251") > 0 Then
                    If strFoundry = "" Then
                        strFoundry = SearchFoundry(strTextLineIn)
                    End If
                    If strDesigner = "" Then
                        strDesigner = SearchDesigner(strTextLineIn)
                    End If
                    If strCopyright = "" Then
                        strCopyright = strTextLineIn
                    End If
                ElseIf InStr(strTextLineIn, "\uniqueid") > 0 Then
                    strUniqueID = strTextLineIn.Substring(11, 7).Trim()
                    For intI = 0 To Len(strUniqueID) - 1
                        intPanose(intI) = CInt(strUniqueID.Substring(intI, 1))
                    Next intI
                End If
            End If ' of "%"
            ' Scanning stops early once name, foundry and designer are all known.
            If strPostScriptName <> "" And strFoundry <> "" And strDesigner <> "" Then Exit Do
            ' Reading stops at the end of the clear-text dictionary, and nothing after it is
            ' scanned.
            If InStr(strTextLineIn, "currentdict end") > 0 Then Exit Do
            ' This skips an encoding vector of more than one line, up to the next line that starts
            ' with "/" or the end of the file. A one-line entry ends with "def" and is not skipped.
            If VB.Left(strTextLineIn, 9) = "/encoding" And InStr(strTextLineIn, " def") = 0 Then
                Do
                    strTextLineIn = inFile.ReadLine()
                Loop Until VB.Left(strTextLineIn, 1) = "/" Or strTextLineIn Is Nothing
            End If
            strTextLineIn = LCase(inFile.ReadLine())
        Loop While strTextLineIn IsNot Nothing
        inFile.Close()
        If Not IsValidFileName(strFileOldName) Then
            strFileOldName = FixFileName(strFileOldName)
        End If
        If Not IsValidFileName(strFileNewName) Then
            strFileNewName = FixFileName(strFileNewName)
        End If

        ' Type 1 fonts are installed as a metrics file and an outline file joined by "|". The call
        ' returns 0 on failure, and the font is removed at once so the check leaves nothing
        ' loaded.
        RetVal = AddFontResource(strDirectoryName & "\" & strfileoldbase & ".pfm|" & foundfile)
        If RetVal > 0 Then
            RemoveFontResource(strDirectoryName & "\" & strfileoldbase & ".pfm|" & foundfile) ' successful; remove active resource
        Else
            Print(intFOLog, "unable to install")
            strDestinationDirectory = "\_invalid\"
            ' A font that will not install is still copied or moved below, but into "\_invalid\"
            ' and without assumption lookup; a listing leaves it.
            If LIST Then GoTo L1 Else GoTo L0
        End If

        If optUseAssumptions Then
            ' Assumptions are looked up by the original base name, not the fixed one.
            intAssumptionIndex = SearchAssumption(strfileoldbase)
            If intAssumptionIndex >= 0 Then
                Print(intFOLog, " (assumed) ")
                If optOverrideReality Then
                    strFoundry = arAssumptions(intAssumptionIndex, 1)
                    strDesigner = arAssumptions(intAssumptionIndex, 2)
                Else
                    If strFoundry = "" Then
                        strFoundry = arAssumptions(intAssumptionIndex, 1)
                    End If
                    If strDesigner = "" Then
                        strDesigner = arAssumptions(intAssumptionIndex, 2)
                    End If
                End If
            End If
        End If
        If LIST Then
            'load the array
            addToArray(strFileExtension, strFileOldName, strFoundry, strDesigner, strPostScriptName, strDirectoryName, strFileOldName)
            ' In list mode the font is only recorded. No file is touched, and the unknown logging
            ' is skipped.
            GoTo L1
        End If
        strDestinationDirectory = CreateNewDirectory(strFileExtension, strFileOldName, strFoundry, strDesigner, strPostScriptName)
        ' UNICODE - check for special characters and handle accordingly
L0:     'goto point for errors
        If Not IsValidPathName(strDestinationDirectory) Then
            strDestinationDirectory = FixPathName(strDestinationDirectory)
        End If
        If My.Computer.FileSystem.DirectoryExists(cboDestination.Text & strDestinationDirectory) = False Then
            ' directory missing; create new directory
            My.Computer.FileSystem.CreateDirectory(cboDestination.Text & strDestinationDirectory)
        End If

        ' strFileOldName may have been changed by FixFileName, so the original base name is
        ' restored before building target names.
        strFileOldName = strfileoldbase
        ' If successful; put the file to the destination directory
        Print(intFOLog, IIf(COPY, "Copi", "Mov").ToString & "ed to " & cboDestination.Text & strDestinationDirectory & strFileOldName & myExts(0))
        ' copy all .pfm, .cfg .inf and .afm files to the target
        ' copy .pfb file to target
        ' if it exists, no other file name may exist
        For intI = 0 To UBound(myExts)
            If File.Exists(strDirectoryName & "\" & strfileoldbase & myExts(intI)) Then
                If Not File.Exists(cboDestination.Text & strDestinationDirectory & strFileOldName & myExts(intI)) Then
                    If COPY Then
                        File.Copy(strDirectoryName & "\" & strfileoldbase & myExts(intI), cboDestination.Text & strDestinationDirectory & strFileOldName & myExts(intI))
                    Else
                        File.Move(strDirectoryName & "\" & strfileoldbase & myExts(intI), cboDestination.Text & strDestinationDirectory & strFileOldName & myExts(intI))
                    End If
                    ' Each companion file placed is counted separately.
                    intT1Moved = intT1Moved + 1
                Else ' file exists; find open name
                    ' The suffix runs "[A]", "[B]" and so on, up to the first name not taken,
                    ' and is never reset for this font. Once chosen, strFileOldName keeps it for
                    ' the remaining companions and extras, so they share one name.
                    Do
                        strFileOldName = strfileoldbase & "[" & Chr(intSeek) & "]"
                        intSeek = intSeek + 1
                    Loop While File.Exists(cboDestination.Text & strDestinationDirectory & strFileOldName & myExts(intI))
                    Do
                        If Not File.Exists(cboDestination.Text & strDestinationDirectory & strFileOldName & myExts(intI)) Then
                            If boolContinue Then
                                If COPY Then
                                    File.Copy(strDirectoryName & "\" & strfileoldbase & myExts(intI), cboDestination.Text & strDestinationDirectory & strFileOldName & myExts(intI))
                                Else
                                    File.Move(strDirectoryName & "\" & strfileoldbase & myExts(intI), cboDestination.Text & strDestinationDirectory & strFileOldName & myExts(intI))
                                End If
                                intT1Moved = intT1Moved + 1
                            End If
                        End If
                    Loop Until File.Exists(cboDestination.Text & strDestinationDirectory & strFileOldName & myExts(intI))
                End If
            End If
        Next intI

        ' copy any "extra" support files to the target
        For intI = 0 To UBound(myExtrasExts)
            ' Extras are placed only when the target name is free, with no suffix search. Move
            ' errors are swallowed, but copy errors are not caught here.
            If File.Exists(strDirectoryName & "\" & strfileoldbase & myExtrasExts(intI)) And Not File.Exists(cboDestination.Text & strDestinationDirectory & strFileOldName & myExtrasExts(intI)) Then
                If COPY Then
                    File.Copy(strDirectoryName & "\" & strfileoldbase & myExtrasExts(intI), cboDestination.Text & strDestinationDirectory & strFileOldName & myExtrasExts(intI))
                Else
                    Try
                        File.Move(strDirectoryName & "\" & strfileoldbase & myExtrasExts(intI), cboDestination.Text & strDestinationDirectory & strFileOldName & myExtrasExts(intI))
                    Catch
                    End Try
                End If
            End If
        Next intI

        If boolUnkLog AndAlso strFoundry = "" AndAlso strDesigner = "" Then
            PrintUnknown(strFileExtension, strfileoldbase, strCopyright)
        End If
        ' This runs when either value is blank, so with both logs on, a font missing both is
        ' written twice.
        If boolExtUnkLog AndAlso (strFoundry = "" Or strDesigner = "") Then
            PrintUnknown(strFileExtension, strfileoldbase, "")
            Print(intUnkLog, vbTab & "Foundry:  " & strCopyright)
            PrintLine(intUnkLog, IIf(strFoundry <> "", " (identified as " & strFoundry & ")", ""))
            If strDesigner <> "" Then
                Print(intUnkLog, vbTab & "Designer:  " & strDesigner)
                PrintLine(intUnkLog, IIf(strDesigner <> "", " (identified as " & strDesigner & ")", ""))
            End If
            PrintLine(intUnkLog, "")
        End If
' The log line is ended here for every path, including list mode.
L1:     PrintLine(intFOLog, "")
    End Sub 'test Or Type 1 files
End Class
