''' <summary>Job 1, starting, and job 15, Help > About.</summary>
Public Class StartTests
    <Fact>
    Public Sub FirstStartShowsSavesAndFollowsTheDefaultsAndLoadsTheDataFiles()
        Dim source As New Folder(), dest As New Folder()
        source.Add("sub/DejaVuSans.ttf", DejaVu)
        File.WriteAllText(source.Item("junk.ttf"), "this is not a font")
        ' This session begins as a first run, so the program sets its defaults and reports them in
        ' a dialog.
        Using s As New Session(firstRun:=True)
            Assert.Equal("Font Organizer v3", s.Form.Text)
            Assert.StartsWith("First Run: This appears to be the first time", s.Dialogs.Single())
            ' After the first run the flag is cleared and the default exact-duplicate action is
            ' stored in the settings.
            Assert.False(Global.FontOrg3.My.MySettings.Default.optFirstRun)
            Assert.Equal("Delete to Recycle Bin", Global.FontOrg3.My.MySettings.Default.optExact)

            s.Prepare(source.Path, dest.Path, "Font Type")
            s.Form.btnStart.PerformClick()
        End Using
        ' The first session follows the defaults it has just set: subfolders, invalid files moved,
        ' duplicate check.
        Assert.True(File.Exists(dest.Item("TTF Library/DejaVuSans.ttf")))
        Assert.True(File.Exists(dest.Item("_Invalid/junk.ttf")))
        Assert.True(File.Exists(dest.Item("FontOrg.dat")))
        ' The counts are the last row index of foundries.txt and designers.txt as loaded.
        Dim log As String = File.ReadAllText(dest.Item("FontOrg.log"))
        Assert.Contains("Foundries:      6", log)
        Assert.Contains("Designers:      3", log)
    End Sub

    <Fact>
    Public Sub MissingDataFileClosesTheProgram()
        ' The data files sit next to the program, so renaming one makes it missing at startup.
        Dim foundries As String = Path.Combine(Application.StartupPath, "foundries.txt")
        File.Move(foundries, foundries & ".away")
        Try
            Using s As New Session()
                Assert.StartsWith("Missing File: A required file: Foundries.txt is missing", s.Dialogs.Single())
                Assert.False(s.Form.Visible)
            End Using
        Finally
            ' The Finally block puts the file back even when an assertion fails, so later tests
            ' still find it.
            File.Move(foundries & ".away", foundries)
        End Try
    End Sub

    <Fact>
    Public Sub DataRowsWithOneFieldAreSkippedAlsoWithTheDebugLog()
        Dim printed As String = ""
        ' The command line is run with "/2" while the data files carry a row with only one field,
        ' and the output it prints is captured.
        DataFiles.WithLines("onlyone", Sub() printed = CommandLine.Start(Nothing, "/2"), "vendors.txt", "assumptions.txt")
        ' The bad row is reported with its line number and then skipped, and loading goes on.
        Assert.Contains("Line 8 beginning 'onlyone' is not valid and will be skipped.", printed)
        ' The form still ends up visible despite the skipped row.
        Assert.Contains("Visible True", printed)
    End Sub

    <Fact>
    Public Sub HelpAboutShowsTitleVersionAndCopyright()
        Using s As New Session()
            Dim shown As String = ""
            s.Answer = Sub(dialog)
                           shown = String.Join("|", dialog.Controls.OfType(Of Label).OrderBy(Function(l) l.Top).Select(Function(l) l.Text))
                           ' Clicking OK closes the dialog, so PerformClick returns and the test
                           ' can continue.
                           Session.ClickButton(dialog, "OK")
                       End Sub
            s.Form.AboutToolStripMenuItem.PerformClick()
            ' My.Application.Info describes the program that runs, here the tests.
            Dim info As New ApplicationServices.AssemblyInfo(Reflection.Assembly.GetEntryAssembly())
            Assert.Equal("About " & info.Title & ": ", s.Dialogs.Single())
            Assert.Equal(info.Title & "|Version " & info.Version.ToString() & "|" & info.Copyright, shown)
        End Using
    End Sub
End Class
