' Handles the main form's buttons, level combo boxes and one menu command for a tool that sorts
' font files into folders. The four level boxes store grouping criteria in strSelectedType(1..4).
' Each box offers only choices not taken by the boxes above it, and every committed choice redraws
' the tree preview. CreateNewDirectory later turns those criteria, together with one font's
' extension, name, foundry, designer, family and intPanose values, into a relative folder path.
' The Start and Close button captions, plus the optCancel flag, are the shared state that steers a
' running doProcess through pause, resume and cancel.
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Text
Imports System.Collections.Generic
Imports Microsoft.VisualBasic.FileIO
Partial Public Class Main
    Inherits System.Windows.Forms.Form

    Private Sub btnBrowseSource_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseSource.Click
        Dim fd As New FolderBrowserDialog()
        fd.ShowNewFolderButton = False
        ' The dialog opens at the current source text only when there is some, so an empty box
        ' leaves the dialog's default start folder.
        If cboSource.Text <> "" Then fd.SelectedPath = cboSource.Text
        fd.Description = "Select the folder which contains the files you wish to have moved/copied"
        If fd.ShowDialog() = DialogResult.OK Then
            cboSource.Text = fd.SelectedPath
        End If
    End Sub
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click

        ' The caption alone selects the action. After Cancel the caption reads "Wait Please",
        ' which matches neither branch, so further clicks do nothing until something else resets
        ' it.
        If btnClose.Text = "Exit" Then
            Me.Close()
        ElseIf btnClose.Text = "Cancel" Then
            optCancel = True
            btnClose.Text = "Wait Please"
        End If

    End Sub

    Private Sub btnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStart.Click
        ' Both captions change before doProcess runs, so a click during the run is handled as
        ' Pause on Start and as Cancel on Close.
        If btnStart.Text = "Start" Then
            btnStart.Text = "Pause"
            btnClose.Text = "Cancel"
            doProcess()
        ElseIf btnStart.Text = "Pause" Then
            ' Pausing holds this handler in a loop that sleeps one second and then pumps messages.
            ' A later click enters the Resume branch nested inside DoEvents and sets the caption
            ' back to "Pause", which ends the loop; a resume can therefore take up to a second to
            ' take effect.
            btnStart.Text = "Resume"
            While btnStart.Text = "Resume"
                System.Threading.Thread.Sleep(1000)
                Application.DoEvents()
            End While
        ElseIf btnStart.Text = "Resume" Then
            btnStart.Text = "Pause"
        End If

    End Sub

    Private Sub btnList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnList.Click
        ' LIST is set only for the length of this doProcess call, then the collected alWork
        ' entries are sorted before BuildHTML uses them.
        LIST = True
        doProcess()
        alWork.Sort()
        BuildHTML()
        LIST = False
    End Sub

    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click

        Me.Width = intReducedWidth
        cboSource.Text = ""
        cboDestination.Text = ""
        cbTTF.Checked = False
        cbType1.Checked = False
        cbOTF.Checked = False
        cbRaster.Checked = False
        cboLevel1.Text = ""
        cboLevel1.Enabled = False
        cboLevel2.Text = ""
        cboLevel2.Enabled = False
        cboLevel3.Text = ""
        cboLevel3.Enabled = False
        cboLevel4.Text = ""
        cboLevel4.Enabled = False
        ' Index 0 is cleared as well, though the level handlers only ever write indexes 1 to 4.
        For i = 0 To 4
            strSelectedType(i) = ""
        Next

    End Sub

    Private Sub btnTVClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTVClose.Click
        Me.Width = intReducedWidth
        TreeView.Visible = False
        btnTVClose.Visible = False
    End Sub

    Private Sub cboLevel1_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboLevel1.GotFocus
        ' The list is rebuilt from strSelections on every focus. Lower levels are disabled and
        ' blanked so that they must be chosen again under the new level 1 choice.
        cboLevel1.Items.Clear()
        cboLevel1.Items.AddRange(strSelections)
        cboLevel2.Enabled = False
        cboLevel2.Text = ""
        cboLevel3.Enabled = False
        cboLevel3.Text = ""
        cboLevel4.Enabled = False
        cboLevel4.Text = ""
    End Sub

    Private Sub cboLevel1_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboLevel1.SelectionChangeCommitted
        cboLevel2.Enabled = True
        ' Clearing indexes 1 to 4 first means no criterion from an earlier chain survives a new
        ' level 1 choice.
        For i = 1 To 4
            strSelectedType(i) = ""
        Next
        strSelectedType(1) = cboLevel1.SelectedItem.ToString
        ' A NONE choice turns the lower boxes off, but strSelectedType(1) still holds the NONE
        ' text; CreateNewDirectory has no case for it, so it adds no folder.
        Select Case cboLevel1.SelectedItem.ToString
            Case NONE
                cboLevel2.Enabled = False
                cboLevel2.Text = ""
                cboLevel3.Enabled = False
                cboLevel3.Text = ""
                cboLevel4.Enabled = False
                cboLevel4.Text = ""
        End Select
        DrawTreeView()
    End Sub

    Private Sub cboLevel2_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboLevel2.GotFocus
        cboLevel2.Items.Clear()
        cboLevel2.Items.AddRange(strSelections)
        ' Removing by text drops the level 1 choice from this list, so no criterion repeats;
        ' removing text that is not in the list changes nothing.
        cboLevel2.Items.Remove(cboLevel1.Text)
        cboLevel3.Enabled = False
        cboLevel3.Text = ""
        cboLevel4.Enabled = False
        cboLevel4.Text = ""
    End Sub

    Private Sub cboLevel2_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboLevel2.SelectionChangeCommitted
        cboLevel3.Enabled = True
        For i = 2 To 4
            strSelectedType(i) = ""
        Next
        strSelectedType(2) = cboLevel2.SelectedItem.ToString
        Select Case cboLevel2.SelectedItem.ToString
            ' Unlike level 1, a NONE choice here also blanks this box's own text.
            Case NONE
                cboLevel2.Text = ""
                cboLevel3.Enabled = False
                cboLevel3.Text = ""
                cboLevel4.Enabled = False
                cboLevel4.Text = ""
        End Select
        DrawTreeView()
    End Sub

    Private Sub cboLevel3_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboLevel3.GotFocus
        cboLevel3.Items.Clear()
        cboLevel3.Items.AddRange(strSelections)
        cboLevel3.Items.Remove(cboLevel1.Text)
        cboLevel3.Items.Remove(cboLevel2.Text)
        cboLevel4.Enabled = False
        cboLevel4.Text = ""
    End Sub

    Private Sub cboLevel3_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboLevel3.SelectionChangeCommitted
        cboLevel4.Enabled = True
        ' A new level-3 choice clears the stored level-4 type, as its box is cleared.
        strSelectedType(4) = ""
        strSelectedType(3) = cboLevel3.SelectedItem.ToString
        Select Case cboLevel3.SelectedItem.ToString
            Case NONE
                cboLevel3.Text = ""
                cboLevel4.Enabled = False
                cboLevel4.Text = ""
        End Select
        DrawTreeView()
    End Sub

    Private Sub cboLevel4_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboLevel4.GotFocus
        cboLevel4.Items.Clear()
        cboLevel4.Items.AddRange(strSelections)
        ' Level 4 excludes all three choices above it.
        cboLevel4.Items.Remove(cboLevel1.Text)
        cboLevel4.Items.Remove(cboLevel2.Text)
        cboLevel4.Items.Remove(cboLevel3.Text)
    End Sub

    Private Sub cboLevel4_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboLevel4.SelectionChangeCommitted
        strSelectedType(4) = cboLevel4.SelectedItem.ToString
        Select Case cboLevel4.SelectedItem.ToString
            Case NONE
                ' At the last level NONE is stored as an empty string, which CreateNewDirectory
                ' skips.
                strSelectedType(4) = ""
                cboLevel4.Text = ""
        End Select
        DrawTreeView()
    End Sub

	Private Function CompareFiles(file1 As String, file2 As string) As Boolean
		'' create two basic byte arrays
		Dim arBytes1 As Byte()
		Dim arBytes2 As Byte()
		
		'' read all the file
		arBytes1 = My.Computer.FileSystem.ReadAllBytes(file1)
		' Both files are read whole into memory; a missing or unreadable file raises from here.
		' SequenceEqual returns True only when the lengths match and every byte matches.
		arBytes2 = My.Computer.FileSystem.ReadAllBytes(file2)
		
		'' compare it
		Return arBytes1.SequenceEqual(arBytes2)
		
	End Function
	
    Private Sub ConvertFoundryFileToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ConvertFoundryFileToolStripMenuItem.Click
        ' *****************************************************
        '   Treat designers.txt as a tab delimited csv file
        '   restructure lines as:
        '   Designer  Designer           Designer
		'         Foundry    Foundry   Foundry
		'                                           Family
        ' *****************************************************

		Dim fnum As Integer = 0, msg As String, style As MsgBoxStyle
        Dim response As MsgBoxResult
        msg = "A required file: Designers.txt is missing" & vbNewLine &
        "from " & Application.StartupPath & vbNewLine &
                "Please correct the error and retry."

        style = MsgBoxStyle.Critical
        ' A missing designers.txt closes the whole form, not just this command.
        If Not File.Exists(Application.StartupPath & "\designers.txt") Then
            MsgBox(msg, style, "Missing File")
            Me.Close()
            Exit Sub
        End If

        fnum = FreeFile()
        Dim aLine As String
        Dim currentRow As String()
		
		' ********************************************
        '     if designers already reversed, offer to
        '     reverse result again to get orig file
        ' ********************************************
        FileOpen(fnum, Application.StartupPath & "\Designers.txt", OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
        ' Only the first line is read, because the conversion writes "# reversed" as the first
        ' line of its output.
        aLine = LineInput(fnum)
		FileClose(fnum)
		
        ' A file that already carries the marker is never converted a second time; the user can
        ' only choose to restore it.
        If aLine = "# reversed" Then
            msg = "This is already a reversed file.  Shall I try to restore the original file?"
            style = MsgBoxStyle.YesNo
            response = MsgBox(msg, style, "File Error")
            If response = MsgBoxResult.Yes Then
                ' The current file is renamed first to free the name designers.txt, replacing the
                ' newdesigners.old of an earlier restore. This restores only if designers.old,
                ' written by an earlier conversion, still exists.
                My.Computer.FileSystem.MoveFile(Application.StartupPath & "\designers.txt", Application.StartupPath & "\newdesigners.old", True)
                My.Computer.FileSystem.RenameFile(Application.StartupPath & "\designers.old", "designers.txt")
            End If
            Exit Sub
        End If

        fnum = FreeFile()
        ' Output goes to newdesigners.txt, so designers.txt stays unchanged until the user accepts
        ' the result at the end.
        FileOpen(fnum, Application.StartupPath & "\newdesigners.txt", OpenMode.Output, OpenAccess.Write, OpenShare.Shared)
        PrintLine(fnum, "# reversed")
        Using aReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(Application.StartupPath & "\designers.txt", System.Text.Encoding.Default)
            With aReader
                .TextFieldType = FieldType.Delimited
                ' Fields are split on tabs only. Field 1 is the name passed to ReverseName, and
                ' field 2 is the optional third column.
                .Delimiters = New String() {vbTab}

                While Not .EndOfData
                    Try
                        currentRow = .ReadFields()
                        ' Lines starting with # and lines with no name field are copied without
                        ' reversing.
                        If Strings.Left(currentRow(0), 1) = "#" Or currentRow.Length = 1 Then
                            PrintLine(fnum, currentRow)
                        Else
                            ' With three fields the third is kept unchanged. With two fields, or
                            ' with more than three, only the first two are written.
                            If currentRow.Length = 3 Then
                                PrintLine(fnum, currentRow(0) & vbTab & ReverseName(currentRow(1)) & vbTab & currentRow(2))
                            Else
                                PrintLine(fnum, currentRow(0) & vbTab & ReverseName(currentRow(1)))
                            End If
                        End If
                    Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                        ' A malformed line is reported and dropped, and parsing goes on with the
                        ' next line.
                        MsgBox("Designer Line " & ex.Message & "is not valid and will be skipped.")
                    End Try
                End While
            End With
        End Using
	
        ' The output is closed before the prompt so that the renames below can move it.
        FileClose(fnum)
        msg = "This might be obvious - do you wish me to implement the reversed file?"
        style = MsgBoxStyle.YesNo
        response = MsgBox(msg, style, "Use New File?")
        If response = MsgBoxResult.Yes Then
            ' The original becomes designers.old, which is the file the restore branch above
            ' brings back.
            My.Computer.FileSystem.RenameFile(Application.StartupPath & "\designers.txt", "designers.old")
            My.Computer.FileSystem.RenameFile(Application.StartupPath & "\newdesigners.txt", "designers.txt")
        End If
    End Sub

    ''' <summary>
    ''' Builds a relative path that starts with "\" and adds one segment for each non-empty level,
    ''' in order from 1 to 4. For example, levels "Font Type" then "Alpha by Font" with fExt ".TTF"
    ''' and fName "arial" give "\TTF Library\A\".
    ''' </summary>
    Private Function CreateNewDirectory(ByVal fExt As String, ByVal fName As String, ByVal foundry As String, ByVal designer As String, ByVal family As String) As String
        ' ***************************************************
        '   create directory structure mirroring tree
        '   element structure
        ' ***************************************************
        Dim a As String = "", i As Integer
        Dim s As StringBuilder = New StringBuilder("\")


        For i = 1 To 4

            ' A criterion that matches none of these cases, including an empty one, adds no
            ' segment.
            Select Case strSelectedType(i)

                Case ""

                Case "Font Type"
                    ' The extension is lower-cased first, so ".TTF" and ".ttf" both map to "TTF
                    ' Library".
                    Select Case fExt.ToLower
                        Case ".fon"
                            s.Append("FON Library\")
                        Case ".otf"
                            s.Append("OTF Library\")
                        Case ".pfb"
                            s.Append("Type 1 Library\")
                        Case ".ttf", ".ttc"
                            s.Append("TTF Library\")
                        Case Else
                            s.Append(unKnown)
                    End Select

                Case "Foundry"
                    s.Append(CType(IIf(foundry <> "", foundry, strUnknownFoundry), String) & "\")

                Case "Designer"
                    s.Append(CType(IIf(designer <> "", designer, strUnknownDesigner), String) & "\")

                Case "Family"
                    s.Append(CType(IIf(family <> "", family, unKnown), String) & "\")

                Case "Alpha by Font"
                    ' fName must be at least one character long here. A first character that is
                    ' not a letter or digit, such as "&", files the font under "#".
                    a = UCase(fName.Substring(0, 1))
                    If a Like "[A-Z0-9]" Then
                        s.Append(a & "\")
                    Else
                        s.Append("#\")
                    End If
                Case "Alpha by Font x 2"
                    ' The first two characters are upper-cased, so "ab" gives "AB". A
                    ' one-character name is padded, so "x" gives "X_".
                    If fName.Length < 2 Then
                        a = UCase(fName) & "_"
                    Else
                        a = UCase(fName.Substring(0, 2))
                    End If
                    s.Append(a & "\")

                Case "Foundry or Designer"
                    ' The foundry wins when it is set, then the designer; when both are empty the
                    ' unknown-foundry name is used.
                    If foundry <> "" Then
                        s.Append(foundry & "\")
                    ElseIf designer <> "" Then
                        s.Append(designer & "\")
                    Else
                        s.Append(strUnknownFoundry & "\")
                    End If

                Case "Designer or Foundry"
                    ' This mirrors the case above with the designer first, and falls back to the
                    ' unknown-designer name.
                    If designer <> "" Then
                        s.Append(designer & "\")
                    ElseIf foundry <> "" Then
                        s.Append(foundry & "\")
                    Else
                        s.Append(strUnknownDesigner & "\")
                    End If

                Case "Pan Family"
                    ' Only family values 0 to 5 are used as an index; any other value, such as 9,
                    ' files under entry 1.
                    If intPanose(0) >= 0 AndAlso intPanose(0) <= 5 Then
                        s.Append(arStrPanFamily(intPanose(0)) & "\")
                    Else
                        s.Append(arStrPanFamily(1) & "\")
                    End If


                Case "Pan Serif"
                    ' Values 0 to 15 index arStrPanSerif. Anything else maps to entry 1.
                    If intPanose(1) >= 0 AndAlso intPanose(1) <= UBound(arStrPanSerif) Then
                        s.Append(arStrPanSerif(intPanose(1)) & "\")
                    Else
                        s.Append(arStrPanSerif(1) & "\")
                    End If

                Case "Pan Weight"
                    ' Weights 0 to 11 index arStrPanWeight directly. Anything else maps to entry 1.
                    If intPanose(2) >= 0 AndAlso intPanose(2) <= UBound(arStrPanWeight) Then
                        s.Append(arStrPanWeight(intPanose(2)) & "\")
                    Else
                        s.Append(arStrPanWeight(1) & "\")
                    End If

                Case "Alpha by Foundry"

                    ' In Visual Basic a string compared with Nothing is treated as an empty
                    ' string, so an empty foundry also takes the unknown branch.
                    If foundry <> Nothing Then

                        a = UCase(foundry.Substring(0, 1))
                        If a Like "[A-Z0-9]" Then
                            ' "Monotype" gives the segment "M Foundry\", while a foundry that
                            ' starts with "&" gives "#\".
                            s.Append(a & " Foundry\")
                        Else
                            s.Append("#\")
                        End If

                    Else
                        s.Append(unKnown & "\")
                    End If

                Case "Alpha by Family"

                    ' For example, "Garamond" gives the segment "G Family \", with the space kept
                    ' before the backslash.
                    If family.Length > 0 Then
                        a = UCase(family.Substring(0, 1))
                        If a Like "[A-Z0-9]" Then
                            s.Append(a & " Family \")
                        Else
                            s.Append("#\")
                        End If
                    Else
                        s.Append(unKnown & "\")
                    End If

            End Select
        Next
        ' The result always ends in "\" when at least one level added a segment; with no levels
        ' set it is just "\".
        CreateNewDirectory = s.ToString
    End Function


End Class
