Option Explicit On

Imports System.IO

Partial Public Class Main
    Inherits System.Windows.Forms.Form

    Public Sub LoadFoundry()
        Dim TotalLineCount As Int32 = 0
        Dim LineCount As Int32 = 0
        Dim CommentLoc As Int32

        Dim strFields() As String
        Dim strErrMsg As String = "A required file: Foundries.txt is missing" & vbCrLf & _
            "from " & Application.StartupPath & vbCrLf & _
            "Please correct the error and retry."
        ' If the file is missing, the form is closed and the arrays are never resized, so nothing
        ' after this should run.
        If Not File.Exists(Application.StartupPath & "\foundries.txt") Then
            MsgBox(strErrMsg, MsgBoxStyle.Critical, "Missing File")
            Close()
            Exit Sub
        End If

        ' The first pass counts every record that parses, including blank-key and UNKNOWN rows
        ' that the second pass does not store. This makes the array at least as large as needed.
        ' Lines that start with # are dropped by the parser and are not counted.
        Using tfp As FileIO.TextFieldParser = New FileIO.TextFieldParser(Application.StartupPath & "\foundries.txt")
            tfp.TextFieldType = FileIO.FieldType.Delimited
            tfp.CommentTokens = {"#"}
            tfp.Delimiters = New String() {vbTab}
            tfp.TrimWhiteSpace = True

            ' The array is seeded with two empty strings so the catch message and debug log can
            ' index strFields(0) before any record has parsed. After a malformed line, strFields
            ' still holds the previous record.
            strFields = {"", ""}
            While Not tfp.EndOfData
                Try
                    strFields = tfp.ReadFields()
                    TotalLineCount += 1
                Catch x As FileIO.MalformedLineException
                    MsgBox("Foundry Line " & x.Message & _
                    strFields(0) & "is not valid and will be skipped.")
                End Try
                If boolDebugLog Then
                    PrintLine(intDebugLog, String.Format("Foundry {0}  {1}  {2}", TotalLineCount, strFields(0), If(strFields.Length > 1, strFields(1), "")))
                End If
            End While
        End Using

        ' ReDim takes upper bounds, so 10 counted records give rows 0 to 10. Column 0 holds the
        ' lowercased key and column 1 the foundry name.
        ReDim arFoundry(TotalLineCount, 1)
        ReDim arFoundryCounter(TotalLineCount)

        Using tfp As FileIO.TextFieldParser = New FileIO.TextFieldParser(Application.StartupPath & "\foundries.txt")
            tfp.TextFieldType = FileIO.FieldType.Delimited
            tfp.CommentTokens = {"#"}
            tfp.Delimiters = New String() {vbTab}
            tfp.TrimWhiteSpace = True

            LineCount = 0
            While Not tfp.EndOfData
                Try
                    strFields = tfp.ReadFields()
                    ' A record with an empty first field is skipped without taking a slot.
                    If Len(strFields(0)) = 0 Then Continue While
                    ' Only records with 2 or 3 fields are accepted, and any third field is
                    ' ignored. The number shown in the message is the next free slot, not the line
                    ' number in the file.
                    If strFields.Length < 2 Or strFields.Length > 3 Then
                        MsgBox("Foundry Line " & LineCount & strFields(0) & _
                        " is not valid and will be skipped.")
                        Continue While
                    End If
                    ' The key is written before the UNKNOWN test. Because LineCount is not
                    ' advanced for UNKNOWN rows, that key is overwritten by the next stored
                    ' record. If nothing follows it, the key stays just past intFoundry.
                    arFoundry(LineCount, 0) = strFields(0).ToLower
                    ' The test uses the original case, so only keys starting with uppercase
                    ' UNKNOWN set strUnknownFoundry from the second field.
                    If Strings.Left(strFields(0), 7) = "UNKNOWN" Then
                        strUnknownFoundry = strFields(1)
                        Continue While
                    End If
                    ' Text after an inline # is cut off and the rest is trimmed, so "Adobe  #
                    ' note" becomes "Adobe". A name that starts with # becomes an empty string.
                    If InStr(strFields(1), "#") > 0 Then
                        CommentLoc = InStr(strFields(1), "#")
                        arFoundry(LineCount, 1) = Trim(Strings.Left(strFields(1), CommentLoc - 1))
                    Else
                        arFoundry(LineCount, 1) = strFields(1)
                    End If
                    arFoundryCounter(LineCount) = 0
                    LineCount += 1
                Catch x As FileIO.MalformedLineException
                    MsgBox("Foundry Line " & x.Message & _
                    "is not valid and will be skipped.")
                End Try
            End While
            ' This holds the last filled index, or -1 when no rows were stored, which makes the
            ' For 0 To intFoundry loops run zero times.
            intFoundry = LineCount - 1
        End Using
    End Sub

    ''' <summary>
    ''' Follows the same two-pass pattern as LoadFoundry, with three columns. It reads with the
    ''' system default encoding and without whitespace trimming, so fields keep their surrounding
    ''' spaces.
    ''' </summary>
    Public Sub LoadVendor()
        Dim intCount As Int32 = 0

        Dim strFields() As String
        Dim LineCount As Int32 = 0
        Dim strErrMsg As String = "A required file: Vendors.txt is missing" & vbCrLf & _
            "from " & Application.StartupPath & vbCrLf & _
            "Please correct the error and retry."
        If Not File.Exists(Application.StartupPath & "\vendors.txt") Then
            MsgBox(strErrMsg, MsgBoxStyle.Critical, "Missing File")
            Close()
            Exit Sub
        End If

        Using tfp As FileIO.TextFieldParser = New FileIO.TextFieldParser(Application.StartupPath & "\vendors.txt", System.Text.Encoding.Default)
            tfp.TextFieldType = FileIO.FieldType.Delimited
            tfp.CommentTokens = {"#"}
            tfp.Delimiters = New String() {vbTab}

            While Not tfp.EndOfData
                Try
                    strFields = tfp.ReadFields()
                    intCount += 1
                Catch x As FileIO.MalformedLineException
                    MsgBox("Vendor Line " & x.Message & _
                   "is not valid and will be skipped.")
                End Try
            End While
        End Using

        ' This gives intCount + 1 rows, with columns 0 to 2 for the lowercased key, the second
        ' field and an optional third field.
        ReDim arVendor(intCount, 2)


        Using tfp As FileIO.TextFieldParser = New FileIO.TextFieldParser(Application.StartupPath & "\vendors.txt", System.Text.Encoding.Default)
            tfp.TextFieldType = FileIO.FieldType.Delimited
            tfp.CommentTokens = {"#"}
            tfp.Delimiters = New String() {vbTab}

            LineCount = 0
            While Not tfp.EndOfData
                Try
                    strFields = tfp.ReadFields()
                    If Strings.Left(strFields(0), 1) = "#" Then Continue While
                    If Len(strFields(0)) = 0 Then Continue While

                    ' Each vendor data line needs at least two tab-separated fields; others are
                    ' skipped.
                    If strFields.Length < 2 Then Continue While
                    arVendor(LineCount, 0) = strFields(0).ToLower
                    arVendor(LineCount, 1) = strFields(1)
                    If strFields.Length = 3 Then arVendor(LineCount, 2) = strFields(2)
                    LineCount += 1
                Catch x As FileIO.MalformedLineException
                    MsgBox("vendor Line " & x.Message & _
                    "is not valid and will be skipped.")
                End Try
            End While
            ' This is the last filled index, or -1 when the file holds no usable records.
            intVendor = LineCount - 1
        End Using
    End Sub

    Private Sub LoadOptions()
        ' On the first run the defaults are written and saved; then, on every call, the shared
        ' option fields are filled from My.Settings.
        If My.Settings.optFirstRun Then
            My.Settings.optExact = "Delete to Recycle Bin"
            My.Settings.optInvalid = "Move to Invalid Files"
            My.Settings.optSubdirectories = True
            My.Settings.optDupe = True
            My.Settings.optMove = True
            My.Settings.optAssumption = False
            My.Settings.optOverrideReality = False
            My.Settings.optLogFiles = False
            My.Settings.strLogFiles = ""
            My.Settings.optLink = False
            My.Settings.optSound = True
            My.Settings.strSound = ""
            My.Settings.Save()
            DoFirstRun()
        End If

        ' Each call overwrites the option fields with the current settings. Later changes made in
        ' the Options dialog take effect only through this copy.
        strDeleteDuplicates = My.Settings.optExact

        strDeleteInvalid = My.Settings.optInvalid
        If boolDebugLog Then PrintLine(intDebugLog, String.Format("DeleteInvalid = {0}", strDeleteInvalid))

        optSubdirectories = My.Settings.optSubdirectories
        If boolDebugLog Then PrintLine(intDebugLog, String.Format("Subdirectories = {0}", optSubdirectories))
        optDupe = My.Settings.optDupe
        optMove = My.Settings.optMove
        ' COPY is always the inverse of optMove, so files are either moved or copied, never both.
        COPY = Not optMove
        optUseAssumptions = My.Settings.optAssumption
        optOverrideReality = My.Settings.optOverrideReality
        optlogfiles = My.Settings.optLogFiles
        ' The log file path is kept only when log files are enabled. Otherwise it is an empty
        ' string.
        strlogfiles = IIf(optlogfiles, My.Settings.strLogFiles, "").ToString
        optlink = My.Settings.optLink
        optsound = My.Settings.optSound
        strsound = My.Settings.strSound
    End Sub

    Private Sub OptionsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptionsToolStripMenuItem.Click
        KeyPreview = False
        ' Options are reloaded after the modal dialog returns, so settings saved there reach the
        ' fields used during processing.
        frmOptions.ShowDialog(Me)
        KeyPreview = True
        LoadOptions()

    End Sub

    ''' <summary>
    ''' Shows the defaults that were just written, then clears optFirstRun and saves it so the
    ''' defaults block in LoadOptions does not run again.
    ''' </summary>
    Private Sub DoFirstRun()
        Dim s As String = "This appears to be the first time you've run FontOrg." & vbNewLine & _
            "I've set the following options for you." & vbNewLine
        s &= vbTab & "Delete duplicates = delete to recycle bin" & vbNewLine
        s &= vbTab & "DeleteInvalid = Move to Invalid Files" & vbNewLine
        s &= vbTab & "Process Subdirectories = yes" & vbNewLine
        s &= vbTab & "Use Hash Tables = yes" & vbNewLine
        s &= vbTab & "Move files = yes" & vbNewLine
        s &= vbTab & "Use Assumptions = no" & vbNewLine
        s &= vbTab & "Use normal log files" & vbNewLine
        s &= vbTab & "Create links = no" & vbNewLine

        s &= vbTab & "Play sound on exit" & vbNewLine
        s &= "These values have been saved for you" & vbNewLine & _
            "and may be changed in Tool -> Options."
        MessageBox.Show(s, "First Run", MessageBoxButtons.OK, MessageBoxIcon.Information)
        My.Settings.optFirstRun = False
        My.Settings.Save()
    End Sub

    ''' <summary>
    ''' Writes to file number intFOLog, which must already be open. Each count is right-aligned in
    ''' five characters, followed by a "(not selected)" flag when that font type's checkbox is
    ''' cleared.
    ''' </summary>
    Private Sub PrintFinalInformation()
        Dim strfoundry As String = ""
        Dim intcounter As Int32 = 0
        Dim i As Int32

        PrintLine(intFOLog, "")
        PrintLine(intFOLog, String.Format("Font files selected        {0,5}", intFilesSelected))
        PrintLine(intFOLog, "")
        PrintLine(intFOLog, String.Format("FON Files Moved/Copied    {0,5} {1}", intFonMoved, IIf(cbRaster.Checked, "", "(not selected)")))
        PrintLine(intFOLog, "")
        PrintLine(intFOLog, String.Format("TTF Files Moved/Copied    {0,5} {1}", intTTFMoved, IIf(cbTTF.Checked, "", "(not selected)")))
        PrintLine(intFOLog, String.Format("TTC Files Moved/Copied    {0,5}", intTTCMoved))
        PrintLine(intFOLog, String.Format("OTF Files Moved/Copied    {0,5} {1}", intOTFMoved, IIf(cbOTF.Checked, "", "(not selected)")))
        PrintLine(intFOLog, "")
        PrintLine(intFOLog, String.Format("T1 Files Moved/Copied     {0,5} {1}", intT1Moved, IIf(cbType1.Checked, "", "(not selected)")))
        PrintLine(intFOLog, String.Format("   Unpaired T1 Files      {0,5}", intT1Unpaired))
        PrintLine(intFOLog, "")
        ' After each deleted count, the chosen action text is printed, such as "Move to Invalid
        ' Files".
        PrintLine(intFOLog, String.Format("Invalid deleted     {0,5} {1}", intInvalidDeleted, strDeleteInvalid))
        PrintLine(intFOLog, String.Format("Duplicate deleted   {0,5} {1}", intDuplicateDeleted, strDeleteDuplicates))
        PrintLine(intFOLog, "")


        PrintLine(intFOLog, "These foundries (right column) had a number of files (left column) moved into them.")
        PrintLine(intFOLog, "")
        ' Counts are grouped by the name in column 1. A group's line is printed when the name
        ' changes and after the last row, so entries for the same foundry must be adjacent to be
        ' summed.
        For i = 0 To intFoundry
            ' Rows with a zero counter are skipped entirely. For example, rows ("Adobe", 3),
            ' ("Adobe", 2), ("Bitstream", 0) and ("Bitstream", 4) print 5 for Adobe when the name
            ' changes, then 4 for Bitstream after the loop ends.
            If arFoundryCounter(i) > 0 Then
                If strfoundry = arFoundry(i, 1) Then
                    intcounter += arFoundryCounter(i)
                Else
                    ' {0,15:d} right-aligns the count in 15 characters, and {1,-45} left-aligns
                    ' the name in 45.
                    If intcounter > 0 Then PrintLine(intFOLog, String.Format("{0,15:d}    {1,-45}", intcounter, strfoundry))
                    strfoundry = arFoundry(i, 1)
                    intcounter = arFoundryCounter(i)
                End If
            End If
        Next i
        If intcounter > 0 Then PrintLine(intFOLog, String.Format("{0,15:d}    {1,-45}", intcounter, strfoundry))

        PrintLine(intFOLog, vbCrLf & "These designers (right column) had a number of files (left column) moved into them." & vbCrLf)

        ' The accumulator is reset so the designer pass does not inherit the last foundry group,
        ' then the same grouping runs over arDesigner up to intDesigner.
        strfoundry = ""
        intcounter = 0
        For i = 0 To intDesigner
            If arDesignerCounter(i) > 0 Then
                If strfoundry = arDesigner(i, 1) Then
                    intcounter += arDesignerCounter(i)
                Else
                    If intcounter > 0 Then PrintLine(intFOLog, String.Format("{0,15:d}    {1,-45}", intcounter, strfoundry))
                    strfoundry = arDesigner(i, 1)
                    intcounter = arDesignerCounter(i)
                End If
            End If
        Next i
        If intcounter > 0 Then PrintLine(intFOLog, String.Format("{0,15:d}    {1,-45}", intcounter, strfoundry))

    End Sub

    Private Sub PrintUnknown(ByVal fExt As String, ByVal fName As String, _
                                ByVal strCopyRight As String)

        ' The notice is trimmed and lowercased before matching, so the prefixes compare in
        ' lowercase. Strings.Left returns the whole string when it is shorter than the count, so a
        ' short notice matches only if it equals a prefix exactly.
        strCopyRight = Trim(strCopyRight).ToLower
        If Strings.Left(strCopyRight, 23) = "/notice () readonly def" Or _
        Strings.Left(strCopyRight, 23) = "generated by fontograph" Or _
        Strings.Left(strCopyRight, 26) = "/notice (generated by font" Or _
        Strings.Left(strCopyRight, 23) = "generated by metamorpho" Or _
        Strings.Left(strCopyRight, 20) = "converted by alltype" Then Exit Sub

        If boolUnkLog Then
            PrintLine(intUnkLog, Trim(fName) & Trim(fExt) & vbTab & strCopyRight)
        End If
    End Sub


End Class
