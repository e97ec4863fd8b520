Imports System.IO

Partial Public Class Main
    Inherits System.Windows.Forms.Form

    Private Sub ProcessTTF(ByVal foundfile As String)
        Dim iFontFile As Integer
        Dim i As Integer
        Dim strNewDirectory As String
        Dim iOSOffset As Integer
        Dim intMaxNameID As Integer = 22
        Dim intElements As Integer = 4
        Dim arResources(intElements, intMaxNameID) As String
        Dim bresfound As Boolean
        Dim iNameOffset As Integer
        Dim iNameLength As Integer
        Dim iNumRecords As Integer
        Dim iStorageStart As Integer
        Dim iOffset As Integer
        Dim strFontName As String = ""
        Dim Ext As String
        Dim name As String
        Dim strPath As String
        Dim iLength As Integer

        Ext = Path.GetExtension(foundfile)
        name = Path.GetFileNameWithoutExtension(foundfile)
        strPath = Path.GetDirectoryName(foundfile)
        Dim zz As Integer = 0

        Dim strFontFoundry As String = ""
        Dim strFontVersion As String = ""
        Dim strFontDesigner As String = ""
        Dim strFontFamily As String = ""
        Dim strFontCopyRight As String = ""
        Dim strFontTradeMark As String = ""

        bresfound = False
        Print(intFOLog, vbTab & name & Ext & vbTab)

        ' A font Windows cannot load is reported as invalid and skipped. A font that loads is
        ' removed again at once, so the check leaves nothing installed.
        Dim Ret As Integer = AddFontResource(foundfile)
        If Ret > 0 Then
            RemoveFontResource(foundfile)
        Else
            HandleOneInvalidFile("Unable to install", foundfile)
            GoTo Done
        End If

        Try
            ' FileGet positions in binary mode are one-based, which is why every zero-based font
            ' offset below has 1 added.
            iFontFile = FreeFile()
            FileOpen(iFontFile, foundfile, OpenMode.Binary, OpenAccess.Read)
        Catch ex As Exception
            FileClose(iFontFile)
            HandleOneInvalidFile(" file open error", foundfile)
            GoTo Done
        End Try
        Dim lFileLength As Long

        lFileLength = LOF(iFontFile)
        If lFileLength = 0 Then
            FileClose(iFontFile)
            HandleOneInvalidFile("zero length file", foundfile)
            GoTo Done
        End If

        Dim OTFOffsetBuff As OTFOffsetTable
        Dim OTFTableDirBuff As OTFTableDirEntry
        Dim TTCBuff As TTCHeader
        Dim iFontOffset As Integer

        'check for a font collection header first
        If lFileLength > Len(TTCBuff) Then
            ' The collection header is only tried when the file is longer than that header. A
            ' matching tag relabels the file as .ttc and follows the stored offset to the first
            ' font's offset table. The GoTo skips the single-font read and the intTempLog
            ' file-name print.
            FileGet(iFontFile, TTCBuff, 1)
            If TTCBuff.tag = 1717793908 Then
                Ext = ".ttc"
                iFontOffset = intConvertMACULong(TTCBuff.offTableHi, TTCBuff.offTableLo)
                FileGet(iFontFile, OTFOffsetBuff, iFontOffset + 1)
                GoTo HeaderRead
            End If
        End If
        ' For a non-collection file, iFontOffset stays 0 and the offset table is at the start of
        ' the file. Ext changes only when sfntVersion matches one of the two tested values;
        ' otherwise the file's own extension is kept.
        If lFileLength >= Len(OTFOffsetBuff) Then
            FileGet(iFontFile, OTFOffsetBuff, 1)
            If OTFOffsetBuff.sfntVersion = 256 Then
                Ext = ".ttf"
            End If
            If OTFOffsetBuff.sfntVersion = 1330926671 Then
                Ext = ".otf"
            End If
        End If
        Print(intTempLog, foundfile & vbTab)
HeaderRead:

        Dim iNumTables As Integer
        iNumTables = intConvertMACUInt(OTFOffsetBuff.numTables)
        ' This is a sanity bound: a table count of zero, or a directory larger than the whole
        ' file, means the header is not usable.
        If iNumTables = 0 OrElse (iNumTables * Len(OTFTableDirBuff)) > lFileLength Then
            FileClose(iFontFile)
            HandleOneInvalidFile("invalid number of directory entries", foundfile)
            GoTo Done
        End If
        'Get the name section offset
        Dim strOTFTableDirBuffTAG As String = New String(Chr(32), 4)
        Dim i1 As Integer

        For i1 = 1 To iNumTables
            ' Directory entries follow the offset table back to back. For a single font, the third
            ' entry is read at 1 + Len(OTFOffsetBuff) + 2 × Len(OTFTableDirBuff).
            FileGet(iFontFile, OTFTableDirBuff, iFontOffset + 1 + Len(OTFOffsetBuff) + (i1 - 1) * Len(OTFTableDirBuff))
            Try
                FileGet(iFontFile, strOTFTableDirBuffTAG, iFontOffset + 1 + Len(OTFOffsetBuff) + (i1 - 1) * Len(OTFTableDirBuff))
            Catch ex As Exception
                FileClose(iFontFile)
                HandleOneInvalidFile("TDE error" & ex.Message, foundfile)
                GoTo Done
            End Try
            ' Diagnostic mode dumps each tag and the character codes of its four characters.
            If boolAscLog Then
                PrintLine(intFOLog, "")
                PrintLine(intFOLog, "TDETAG:" & strOTFTableDirBuffTAG)
                For zz = 1 To Len(strOTFTableDirBuffTAG)
                    Print(intFOLog, Asc(Mid(strOTFTableDirBuffTAG, zz, 1)))
                    PrintLine(intFOLog, "")
                Next
            End If

            If strOTFTableDirBuffTAG = "name" Then
                ' An offset of zero, or a length not smaller than the file, leaves iNameLength at
                ' 0. That case is rejected after the loop.
                iNameOffset = intConvertMACULong(OTFTableDirBuff.offsetHi, OTFTableDirBuff.offsetLo)
                If iNameOffset <> 0 Then
                    iNameLength = intConvertMACULong(OTFTableDirBuff.lengthHi, OTFTableDirBuff.lengthLo)
                    If iNameLength >= lFileLength Then iNameLength = 0
                Else
                    iNameLength = 0
                End If
            ElseIf strOTFTableDirBuffTAG = "OS/2" Then
                ' The OS/2 table supplies the vendor ID and panose values used later by
                ' SearchVendors. If reading it raises an IOException, bresfound is set and the
                ' vendor ID becomes four spaces.
                Dim os2metrics As New WINDOWSMETRICS
                iOSOffset = intConvertMACULong(OTFTableDirBuff.offsetHi, OTFTableDirBuff.offsetLo)
                Try
                    FileGet(iFontFile, os2metrics, iOSOffset + 1)
                Catch ex As IOException
                    PrintLine(intFOLog, "OS/2 error" & ex.Message, foundfile)
                    bresfound = True
                End Try
                If Not bresfound Then
                    strVendID = ""
                    For zz = 0 To 3
                        ' The four vendor bytes are turned into characters one by one to build
                        ' strVendID.
                        strVendID = strVendID & Chr(os2metrics.achVendID(zz))
                    Next
                    For zz = 0 To 9
                        ' The ten panose bytes are copied into the shared intPanose array.
                        intPanose(zz) = os2metrics.panose(zz)
                    Next
                Else
                    strVendID = "    "
                End If
            End If
        Next

        ' Without a usable name table there is nothing to classify, so the file is treated as
        ' invalid.
        If iNameOffset = 0 Or iNameLength = 0 Then
            FileClose(iFontFile)
            HandleOneInvalidFile("Invalid name table information", foundfile)
            GoTo Done
        End If

        Dim NameTable As OTFNameTableHeader
        Try
            ' The name table header gives the record count and the storage offset. The storage
            ' offset is relative to the start of the name table.
            FileGet(iFontFile, NameTable, 1 + iNameOffset)
        Catch
            FileClose(iFontFile)
            HandleOneInvalidFile("Attempt to read beyond EOF while reading table header", foundfile)
            GoTo Done
        End Try
        iNumRecords = intConvertMACUInt(NameTable.count)
        iStorageStart = intConvertMACUInt(NameTable.offset)
        ' A count of 0 or above 2000 is rejected. Both cases are logged with the same message.
        If iNumRecords = 0 OrElse iNumRecords > 2000 Then
            FileClose(iFontFile)
            HandleOneInvalidFile("more than 2000 name records", foundfile)
            GoTo Done
        End If
        ' so, we have a name table, and know the name rec offset and the count of names records
        'Walk through looking for name records we know about

        Dim NameRecord As OTFNameRecordsEntry
        Dim intID As Integer
        Dim strTemp As String = ""
        Dim strDec As String = ""
        Dim iPID As Integer

        ' Records follow the name table header with no gaps. Record i is read at 1 + iNameOffset +
        ' Len(NameTable) + (i − 1) × Len(NameRecord).
        For i1 = 1 To iNumRecords
            strDec = ""
            Try
                FileGet(iFontFile, NameRecord, 1 + iNameOffset + Len(NameTable) + (i1 - 1) * Len(NameRecord))
            Catch ex As ArgumentException
                FileClose(iFontFile)
                HandleOneInvalidFile("Argument Exception while reading name records", foundfile)
                GoTo Done
            Catch
                FileClose(iFontFile)
                HandleOneInvalidFile("Attempt to read beyond EOF while reading name records", foundfile)
                GoTo Done
            End Try

            intID = intConvertMACUInt(NameRecord.nameID)
            iLength = intConvertMACUInt(NameRecord.length)
            ' Empty strings, and records whose platform ID exceeds intElements (4), are skipped
            ' without reading any text.
            If iLength = 0 Then
            Else
                iPID = intConvertMACUInt(NameRecord.platformID)
                If iPID > intElements Then
                Else
                    iOffset = intConvertMACUInt(NameRecord.offset)
                    ' Space(iLength) sizes the read to the record's byte length. The text offset
                    ' is relative to the name table start plus its storage offset.
                    strTemp = Space(iLength)
                    Try
                        FileGet(iFontFile, strTemp, 1 + iNameOffset + iStorageStart + iOffset)
                    Catch
                        FileClose(iFontFile)
                        HandleOneInvalidFile("Attempt to read beyond EOF while reading name text", foundfile)
                        GoTo Done
                    End Try
                    ' so strTemp has the length of characters we read
                    If strTemp.Length <> 0 Then
                        If boolAscLog Then
                            PrintLine(intFOLog, strTemp)
                            For zz = 1 To Len(strTemp)
                                Print(intFOLog, Asc(Mid(strTemp, zz, 1)))
                                PrintLine(intFOLog, "")
                            Next
                        End If
                        ' Text whose first character is Chr(0), Chr(152) or Chr(255) is converted
                        ' by StringFromUnicode. strDec is reset for each record, so an empty
                        ' conversion result keeps the raw text.
                        If Strings.Left(strTemp, 1) = Chr(0) Or Strings.Left(strTemp, 1) = Chr(152) Or Strings.Left(strTemp, 1) = Chr(255) Then
                            strDec = StringFromUnicode(strTemp)
                        End If
                        If strDec <> "" Then
                            strTemp = strDec
                        End If

                        ' arResources is dimensioned 0..4 by 0..22. Name IDs above 22 are
                        ' therefore not stored, although their text is still appended to
                        ' strFontName.
                        If iPID <= intElements AndAlso intID <= intMaxNameID Then
                            arResources(iPID, intID) = strTemp
                        End If
                        ' strFontName gathers the text of every record read. SearchFoundry later
                        ' searches this combined text.
                        strFontName &= strTemp
                        If boolUnkLog Then
                            PrintLine(intFOLog, intID.ToString, strTemp)
                        End If
                        ' Only IDs 0, 1, 5, 7, 8 and 9 change any field. The other listed cases do
                        ' nothing, and unlisted IDs fall through.
                        Select Case intID
                            Case 10
                            Case 0 ' copyright
                                If strFontFoundry = "HT" Then
                                    strFontDesigner = "Hypo Typo"
                                    strFontCopyRight = "Hypo Typo"
                                ElseIf strFontFoundry = "henri" Then
                                    strFontDesigner = "Henri Marchand"
                                ElseIf strFontFoundry = "" Then
                                    strFontFoundry = strTemp
                                End If
                            Case 1 ' Family
                                ' The first family name wins and is cut at its first colon. For
                                ' example, "Serif:Bold" becomes "Serif".
                                If strFontFamily = "" Then
                                    strFontFamily = strTemp
                                End If
                                If InStr(strFontFamily, ":") = 0 Then
                                Else
                                    strFontFamily = Strings.Left(strFontFamily, InStr(strFontFamily, ":") - 1)
                                End If
                            Case 2 ' SubFamily

                            Case 3 ' unique ID

                            Case 4 ' full name

                            Case 5 ' version
                                strFontVersion = strTemp
                            Case 6 ' postscript
                            Case 7 ' trade mark
                                strFontTradeMark = strTemp
                            Case 8 ' manufacturer
                                ' The manufacturer string fills the designer only while it is
                                ' empty. A later designer record (ID 9) still overwrites it.
                                If strFontDesigner = "" Then
                                    strFontDesigner = strTemp
                                End If
                            Case 9 ' designer
                                If strTemp = "DP" Then
                                    strFontDesigner = "Tom Harlow"
                                    strFontCopyRight = "Tom Harlow"
                                ElseIf strTemp = "henri" Or strTemp = "Henri" Then
                                    strFontDesigner = "Henri Marchand"
                                ElseIf strTemp = "GW" Then
                                    strFontDesigner = "Otto Brandt"
                                ElseIf strTemp = "The Foundry" Then
                                    strFontCopyRight = "The Foundry"
                                Else
                                    strFontDesigner = strTemp
                                End If
                            Case 11 ' manufacturer URL
                            Case 12 ' designer URL
                        End Select
                    End If
                End If
            End If
        Next

        FileClose(iFontFile)
        PrintLine(intTempLog, strVendID & vbTab & strFontFoundry & strFontVersion & strFontTradeMark & strFontDesigner)
        strFontDesigner = SearchDesigner(strFontFoundry & strFontVersion & strFontTradeMark & strFontDesigner)
        strFontCopyRight = SearchFoundry(strFontFoundry & strFontVersion & strFontTradeMark & strFontName)

        If optUseAssumptions Then
            i = SearchAssumption(name) ' Assume from filename
            If i >= 0 Then
                Print(intFOLog, " (assumed) ")
                If optOverrideReality Then
                    strFontCopyRight = arAssumptions(i, 1)
                    strFontDesigner = arAssumptions(i, 2)
                Else
                    If strFontCopyRight = "" Then strFontCopyRight = arAssumptions(i, 1)
                    If strFontDesigner = "" Then strFontDesigner = arAssumptions(i, 2)
                End If
            End If
        End If

        Dim manuf As struFoundryDesigner
        ' The vendor ID from the OS/2 table is the last fallback, and it fills only the fields
        ' still empty.
        If strFontCopyRight = "" Or strFontDesigner = "" Then
            manuf = SearchVendors(strVendID)
            If strFontCopyRight = "" Then strFontCopyRight = manuf.Foundry
            If strFontDesigner = "" Then strFontDesigner = manuf.Designer
        End If

        ' A missing family name is replaced by unKnown, so the folder path always gets a family
        ' part.
        If strFontFamily = "" Then
            strFontFamily = unKnown
        End If
        If boolUnkLog Then
            PrintLine(intUnkLog, "*v " & strVendID & " " & name)
            If strFontCopyRight = "" AndAlso strFontDesigner = "" Then
                PrintLine(intUnkLog, Trim(name) & Trim(Ext) & vbTab & strFontFoundry)
            End If
        End If

        If boolExtUnkLog AndAlso (strFontCopyRight = "" Or strFontDesigner = "") Then
            PrintUnknown(Ext, name, "")

            Print(intUnkLog, vbTab & "Foundry:  " & strFontFoundry)
            PrintLine(intUnkLog, IIf(strFontCopyRight <> "", " (identified as " & strFontCopyRight & ")", ""))
            If strFontDesigner <> "" Then
                Print(intUnkLog, vbTab & "Designer:  " & strFontDesigner)
                PrintLine(intUnkLog, IIf(strFontDesigner <> "", " (identified as " & strFontDesigner & ")", ""))
            End If
            If strFontVersion <> "" Then
                PrintLine(intUnkLog, vbTab & "Version:   " & strFontVersion)
            End If
            If strFontTradeMark <> "" Then
                PrintLine(intUnkLog, vbTab & "TradeMark: " & strFontTradeMark)
            End If
            PrintLine(intUnkLog, "")

        End If


        ' In list mode the font is only recorded through addToArray. Otherwise a destination
        ' folder is built, corrected if its path is invalid, created under cboDestination.Text,
        ' and the file is placed there.
        If LIST Then
            addToArray(Ext, name, strFontCopyRight, strFontDesigner, strFontFamily, strPath, name)
        Else
            If name.Length < 1 Then
                PrintLine(intFOLog, String.Format("Invalid filename {0}", name))
                GoTo Done
            End If
            strNewDirectory = CreateNewDirectory(Ext, name, strFontCopyRight, strFontDesigner, strFontFamily)

            If Not IsValidPathName(strNewDirectory) Then
                strNewDirectory = FixPathName(strNewDirectory)
            End If
            If Not My.Computer.FileSystem.DirectoryExists(cboDestination.Text & strNewDirectory) Then
                My.Computer.FileSystem.CreateDirectory(cboDestination.Text & strNewDirectory)

            End If


            PutOneFile(foundfile, strNewDirectory)

        End If
Done:
        PrintLine(intFOLog, "")
    End Sub

    ''' <summary>
    ''' Places one font file into the destination folder by copying, moving or linking it. A name
    ''' clash with a different file is resolved by numbering, and a byte-identical file is treated
    ''' as a duplicate. Afterwards the placed path is registered in DestDict under its hash.
    ''' </summary>
    Private Sub PutOneFile(ByVal FoundFile As String, ByVal strNewDirectory As String)
        Dim strDestExt As String
        Dim strDestFileName As String
        Dim strDest As String
        Dim ii As Integer
        Dim strsourcePath As String

        strDestExt = Path.GetExtension(FoundFile).ToLower
        strDestFileName = Path.GetFileNameWithoutExtension(FoundFile)
        strDest = strDestFileName
        strsourcePath = Path.GetDirectoryName(FoundFile)
        ii = 1
        ' A leading backslash is added so that plain concatenation with cboDestination.Text
        ' produces a valid separator.
        If strNewDirectory.Substring(0, 1) <> "\" Then strNewDirectory = "\" & strNewDirectory
        Dim strMovePath As String = cboDestination.Text & strNewDirectory & strDest & strDestExt
        If Not My.Computer.FileSystem.DirectoryExists(cboDestination.Text & strNewDirectory) Then
            My.Computer.FileSystem.CreateDirectory(cboDestination.Text & strNewDirectory)
        End If

        ' On each pass, strMovePath is the candidate target. The loop ends on success, on a
        ' duplicate, or on an error while the name is still free. It repeats only when the name is
        ' taken by a different file.
        Do While True
            If My.Computer.FileSystem.FileExists(strMovePath) Then
                ' If the existing target has identical content and is the same path as the source
                ' (compared case-insensitively), the file is already in place. If the content
                ' matches but the path differs, the file is handed to HandleOneDuplicateFile.
                If CompareFiles(FoundFile, strMovePath) Then
                    If LCase(strsourcePath & "\" & strDestFileName & strDestExt) = LCase(strMovePath) Then
                        Print(intFOLog, " same file - ignored")
                        Exit Do
                    End If
                    Print(intFOLog, "is an exact duplicate of " & cboDestination.Text & strNewDirectory & strDest)
                    HandleOneDuplicateFile(FoundFile)
                    Exit Do
                End If
            End If
            ' OK, it doesn't exist so we may create it
            Try
                If optlink Then
                    CreateLink(strsourcePath & "\" & strDestFileName & strDestExt, cboDestination.Text & strNewDirectory & strDest)

                Else
                    ' File.Copy and File.Move both throw when the target name already exists. That
                    ' exception is what leads into the renaming branch below.
                    If COPY Then
                        File.Copy(strsourcePath & "\" & strDestFileName & strDestExt, cboDestination.Text & strNewDirectory & strDest & strDestExt)
                    Else
                        File.Move(strsourcePath & "\" & strDestFileName & strDestExt, cboDestination.Text & strNewDirectory & strDest & strDestExt)
                    End If
                End If
                ' IIf picks "copi" or "mov", so the log reads "copied" or "moved".
                Print(intFOLog, IIf(COPY, "copi", "mov").ToString & "ed to " & cboDestination.Text & strNewDirectory)
                ' Per-extension counters are bumped. Any other extension, .fon included, reaches
                ' the Exit Do after the Try.
                If strDestExt = ".ttf" Then
                    intTTFMoved += 1
                    Exit Do
                ElseIf strDestExt = ".ttc" Then
                    intTTCMoved += 1
                    Exit Do
                ElseIf strDestExt = ".otf" Then
                    intOTFMoved += 1
                    Exit Do
                ElseIf strDestExt = ".fon" Then
                    intFonMoved += 1
                End If

            Catch ex As Exception When Not File.Exists(strMovePath)
                ' A failure with the name still free, such as a read-only destination, is logged
                ' and the file is left where it is.
                Print(intFOLog, ex.Message)
                Exit Sub
            Catch
                ' A different file of the same name retries with a numbered name such as
                ' "Sans(1).ttf", then "Sans(2).ttf".
                strDest = strDestFileName & "(" & ii & ")" ' if it already exists then make new name and loop back
                ii += 1
                strMovePath = cboDestination.Text & strNewDirectory & strDest & strDestExt
                Continue Do
            End Try
            Exit Do
        Loop

        If optlink = False Then
            ' Outside link mode, the hash of the final path is recorded in DestDict. For an exact
            ' duplicate, this is the existing matching file. If Add throws, the clash is logged
            ' together with the path already stored under that hash.
            Dim hash As String = GenerateHash(strMovePath)

            Try
                DestDict.Add(hash, strMovePath)
            Catch ex As Exception
                PrintLine(intFOLog, String.Format("Duplicate Hash Value: {0} and {1}", strMovePath, DestDict(hash)))
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Moves the last word of a name to the front followed by a comma, treating trailing "ii",
    ''' "iii", "jr" and "(dnd)" as part of that last word. For example, "Alpha Beta Jr" gives "Beta
    ''' Jr, Alpha", while "Alpha" is returned unchanged.
    ''' </summary>
    Private Function ReverseName(ByVal dName As String) As String
        Dim k As Integer
        Dim c As Char

        k = dName.Length
        ' The scan runs from the end of the string. At each space, the whole lowercased remainder
        ' is compared with the suffix list, so only a suffix that is the very last word is
        ' skipped.
        Do While k >= 1
            c = CChar(Mid(dName, k, 1))
            If CStr(c) = " " Then ' find the last space
                If LCase(Mid(dName, k + 1)) <> "iii" Then
                    If LCase(Mid(dName, k + 1)) = "ii" Then GoTo ContinueDO
                    If LCase(Mid(dName, k + 1)) = "(dnd)" Then GoTo ContinueDO
                    If LCase(Mid(dName, k + 1)) = "jr" Then GoTo ContinueDO
                    Exit Do ' if it was anything but iii, ii, (dnd) or jr then this is the starting point
                End If
            End If
ContinueDO:
            k -= 1
        Loop
        If k = 0 Then ' no spaces so no work to be done
            Return dName ' so return original
        Else
            ' k is the position of the chosen space. Left(dName, k − 1) is everything before it,
            ' and Mid(dName, k + 1) is everything after it.
            Return Mid(dName, k + 1) & ", " & Strings.Left(dName, k - 1) ' return weirdly sorted name
        End If
    End Function

End Class
