''' <summary>The rules that Start and List follow: options, headings, folders, logs.</summary>
Public Class RuleTests
    ''' <summary>
    ''' Opens a session with these settings, fills the form with every font type and the given
    ''' levels, and starts one run. It returns the log, which is read from the destination.
    ''' </summary>
    Private Shared Function Run(ByVal setup As Action(Of Global.FontOrg3.My.MySettings), ByVal source As Folder, ByVal dest As Folder, ByVal ParamArray levels As String()) As String
        Using s As New Session(setup)
            s.Prepare(source.Path, dest.Path, levels)
            s.Form.btnStart.PerformClick()
        End Using
        ' Read after the session is disposed, which closes the program's open files.
        Return File.ReadAllText(dest.Item("FontOrg.log"))
    End Function

    <Fact>
    Public Sub WithMoveFilesUntickedFontsAreCopied()
        Dim source As New Folder(), dest As New Folder()
        source.Add("DejaVuSans.ttf", DejaVu)
        ' Move off: the font must stay in the source and also appear under its type folder.
        Dim log As String = Run(Sub(m) m.optMove = False, source, dest, "Font Type")
        Assert.Contains("Files will be copied", log)
        Assert.True(File.Exists(source.Item("DejaVuSans.ttf")))
        Assert.True(File.Exists(dest.Item("TTF Library/DejaVuSans.ttf")))
    End Sub

    <Fact>
    Public Sub TheAlternateLogFolderTakesTheLogAndTheCrossReference()
        Dim source As New Folder(), dest As New Folder(), logs As New Folder()
        source.Add("DejaVuSans.ttf", DejaVu)
        Using s As New Session(Sub(m)
                                   m.optLogFiles = True : m.strLogFiles = logs.Path
                               End Sub)
            s.Prepare(source.Path, dest.Path, "Font Type")
            ' List writes the cross-reference (FontOrg.htm) and Start writes FontOrg.log. Both
            ' must go to the alternate folder and neither to the destination.
            s.Form.btnList.PerformClick()
            s.Form.btnStart.PerformClick()
        End Using
        Assert.Contains("Logging folder: " & logs.Path, File.ReadAllText(logs.Item("FontOrg.log")))
        Assert.True(File.Exists(logs.Item("FontOrg.htm")))
        Assert.False(File.Exists(dest.Item("FontOrg.log")))
        Assert.False(File.Exists(dest.Item("FontOrg.htm")))
    End Sub

    <Theory>
    <InlineData("Leave alone", "", "junk.ttf", "junk.ttf" & vbTab & "Unable to install ignored")>
    <InlineData("Rename in Source Directory", "", "(Inv) junk.ttf", "junk.ttf" & vbTab & "Unable to install")>
    <InlineData("", "Leave alone", "sub/copy.ttf", "DejaVuSans.ttf ignored")>
    Public Sub InvalidAndDuplicateFilesFollowTheOptionChosen(ByVal invalid As String, ByVal duplicate As String, ByVal kept As String, ByVal logged As String)
        Dim source As Folder = SourceTree(), dest As New Folder()
        Dim log As String = Run(Sub(m)
                                    ' Each row sets one of the two options and leaves the other
                                    ' "". Duplicates are checked and subfolders searched, so
                                    ' sub/copy.ttf is met as a copy of DejaVuSans.ttf.
                                    m.optInvalid = invalid : m.optExact = duplicate
                                    m.optDupe = True : m.optSubdirectories = True
                                End Sub, source, dest, "Font Type")
        ' The file left in the source shows the choice. With "Leave alone", junk.ttf stays as it
        ' is. With "Rename in Source Directory", it becomes "(Inv) junk.ttf". With a duplicate
        ' left alone, the subfolder copy stays.
        Assert.True(File.Exists(source.Item(kept)))
        Assert.Contains(logged, log)
    End Sub

    <Fact>
    Public Sub AfterTheFirstRunInvalidFilesGoToInvalid()
        Dim source As New Folder(), dest As New Folder()
        File.WriteAllText(source.Item("junk.ttf"), "this is not a font")
        ' This session opens and closes at once with the first-run flag set. The restart then
        ' loads what that close saved, so the run below comes after the first run.
        Using s As New Session(firstRun:=True)
        End Using
        Using s As New Session(restart:=True)
            s.Prepare(source.Path, dest.Path, "Font Type")
            s.Form.btnStart.PerformClick()
        End Using
        Assert.True(File.Exists(dest.Item("_Invalid/junk.ttf")))
    End Sub

    <Theory>
    <InlineData(DejaVu, "Alpha by Font x 2", "<b>DE</b>")>
    <InlineData(Courier, "Foundry", "<b>_Unknown Foundry</b>")>
    Public Sub ListHeadsEachLevelAsTheFoldersAreNamed(ByVal font As String, ByVal level As String, ByVal heading As String)
        Dim source As New Folder(), dest As New Folder()
        source.Add(Path.GetFileName(font), font)
        Using s As New Session()
            s.Prepare(source.Path, dest.Path, level)
            s.Form.btnList.PerformClick()
        End Using
        Assert.Contains(heading, File.ReadAllText(dest.Item("FontOrg.htm")))
    End Sub

    <Fact>
    Public Sub PanoseValuesPastTheNamesTakeTheFallbackFolder()
        Dim source As New Folder(), dest As New Folder()
        ' PANOSE serif style 16 and weight 12 are past the named values, so both levels take
        ' NO_FIT.
        File.WriteAllBytes(source.Item("Odd.ttf"), WithPanose(16, 12))
        Run(Nothing, source, dest, "Pan Serif", "Pan Weight")
        Assert.True(File.Exists(dest.Item("NO_FIT/NO_FIT/Odd.ttf")))
        ' A raster font has no PANOSE of its own, whatever font went before it.
        source.Add("sserife.fon", Raster)
        ' The second run also holds a raster font, which must land under ANY at both levels.
        Run(Nothing, source, dest, "Pan Serif", "Pan Weight")
        Assert.True(File.Exists(dest.Item("ANY/ANY/sserife.fon")))
    End Sub

    <Fact>
    Public Sub ChangingALevelDropsTheLevelsBelowIt()
        Dim source As New Folder(), dest As New Folder()
        source.Add("DejaVuSans.ttf", DejaVu)
        Using s As New Session()
            s.Prepare(source.Path, dest.Path, "Font Type", "Foundry", "Family", "Designer")
            ' Setting level 3 to [None] also drops level 4, so the file lands only two folders
            ' deep.
            Session.Choose(s.Form.cboLevel3, "[None]")
            s.Form.btnStart.PerformClick()
        End Using
        Assert.True(File.Exists(dest.Item("TTF Library/DejaVu/DejaVuSans.ttf")))
    End Sub

    <Fact>
    Public Sub ARasterFontsDesignerIsFoundInItsDescription()
        Dim source As New Folder(), dest As New Folder()
        source.Add("sserife.fon", Raster)
        ' The added row maps "vga res" to a designer folder. The raster font is expected in that
        ' folder, so the row is matched against its description. WithLines restores designers.txt
        ' afterwards.
        DataFiles.WithLines("vga res" & vbTab & "VGA Designer", Sub() Run(Nothing, source, dest, "Designer"), "designers.txt")
        Assert.True(File.Exists(dest.Item("VGA Designer/sserife.fon")))
    End Sub

    <Fact>
    Public Sub ASecondRunReportsOnlyItself()
        Dim source As New Folder(), dest As New Folder()
        source.Add("DejaVuSans.ttf", DejaVu)
        Using s As New Session(Sub(m) m.optMove = True)
            s.Prepare(source.Path, dest.Path, "Font Type")
            ' Listing twice must replace the cross-reference, so the font appears once rather than
            ' once per listing.
            s.Form.btnList.PerformClick()
            s.Form.btnList.PerformClick()
            Assert.Single(Text.RegularExpressions.Regex.Matches(File.ReadAllText(dest.Item("FontOrg.htm")), "DejaVuSans.ttf"))
            s.Form.btnStart.PerformClick()
            ' The first Start moved DejaVuSans.ttf, so the second Start finds only this new file
            ' and its section reports 1.
            source.Add("DejaVuSerif.ttf", DejaVuSerif)
            s.Form.btnStart.PerformClick()
            Dim log As String = File.ReadAllText(dest.Item("FontOrg.log"))
            ' Only the text after the last "Process begun" belongs to the latest run.
            Dim last As String = log.Substring(log.LastIndexOf("Process begun"))
            Assert.Contains("Font files selected            1", last)
            Assert.Contains("TTF Files Moved/Copied        1", last)
            ' Temp.log's lines (path, vendor ID, notices) stay out of FontOrg.log.
            Assert.DoesNotContain("PfEd", log)

            ' A run cancelled before its file list is built selected nothing.
            AddHandler s.Form.tsStatus.TextChanged, Sub() If s.Form.tsStatus.Text.StartsWith("Please be patient") Then s.Form.btnClose.PerformClick()
            ' Close is clicked when the status reads "Please be patient", before any file is
            ' selected, so this last section reports 0.
            s.Form.btnStart.PerformClick()
        End Using
        Dim cancelled As String = File.ReadAllText(dest.Item("FontOrg.log"))
        Assert.Contains("Font files selected            0", cancelled.Substring(cancelled.LastIndexOf("Process begun")))
    End Sub

    <Fact>
    Public Sub TheClosingTablesListEachFoundryAndDesignerWithItsFiles()
        Dim source As New Folder(), dest As New Folder()
        source.Add("DejaVuSans.ttf", DejaVu)
        source.Add("NimbusSans-Regular.otf", Nimbus)
        Dim log As String = Run(Nothing, source, dest, "Font Type")
        Dim tables As String = log.Substring(log.IndexOf("These foundries"))
        ' Skip(1) drops the foundries heading. The rows that follow are a count and a name, with
        ' the designers heading between the two tables.
        Dim rows As String() = tables.Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries).Skip(1).Select(Function(l) l.Trim()).ToArray()
        Assert.Equal({"1    URW", "1    DejaVu", "These designers (right column) had a number of files (left column) moved into them.",
                      "1    URW++ Design and Development", "1    Tavmjong Bah"}, rows)
    End Sub
End Class
