''' <summary>The jobs a user does on the main form beside the runs themselves.</summary>
Public Class JobTests
    ''' <summary>
    ''' Application name for GetSetting, taken from the running assembly's title, under which the
    ''' options dialog stores strSound.
    ''' </summary>
    Private Shared ReadOnly Title As String = New ApplicationServices.AssemblyInfo(Reflection.Assembly.GetEntryAssembly()).Title

    <Fact>
    Public Sub BrowsingSetsTheFoldersAndTheDestinationOpensTheStructure()
        Dim source As New Folder(), dest As New Folder()
        Using s As New Session()
            ' Each Browse opens a modal folder dialog. Clicking OK there should leave the path
            ' already typed in the box unchanged.
            s.Answer = Sub(dialog) Session.ClickButton(dialog, "OK")
            s.Form.cboSource.Text = source.Path
            s.Form.btnBrowseSource.PerformClick()
            s.Form.cboDestination.Text = dest.Path
            s.Form.btnBrowseDestination.PerformClick()
            ' One dialog per Browse click; a second dialog from either button would raise the
            ' count.
            Assert.Equal(2, s.Dialogs.Count)
            Assert.Equal(source.Path, s.Form.cboSource.Text)
            Assert.Equal(dest.Path, s.Form.cboDestination.Text)
            ' Filling in the destination enables the first level box and shows the sample tree.
            Assert.True(s.Form.cboLevel1.Enabled)
            Assert.True(s.Form.TreeView.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub TheLevelsDrawTheSampleTreeNoneEndsThemAndCloseHidesIt()
        Using s As New Session()
            ' Nodes(0) is the tree's root; the level choices below build the nodes beneath it.
            s.Form.cboDestination.Text = "Fonts"
            Session.Choose(s.Form.cboLevel1, "Font Type")
            Session.Choose(s.Form.cboLevel2, "Alpha by Font")
            ' With Font Type as level 1, the root gets one node per font type in this fixed order.
            ' Alpha by Font then puts the same four letter nodes under each type node.
            Dim types As TreeNodeCollection = s.Form.TreeView.Nodes(0).Nodes
            Assert.Equal({"TTF Library", "OTF Library", "Type 1 Library", "Raster Library"}, types.Cast(Of TreeNode).Select(Function(n) n.Text))
            For Each type As TreeNode In types
                Assert.Equal({"A", "B", "C", "D"}, type.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
            Next

            ' Setting level 2 back to [None] removes the nodes it drew and disables the level
            ' below it. Doing the same at level 1 disables level 2.
            Session.Choose(s.Form.cboLevel2, "[None]")
            Assert.Empty(s.Form.TreeView.Nodes(0).Nodes(0).Nodes)
            Assert.False(s.Form.cboLevel3.Enabled)
            Session.Choose(s.Form.cboLevel1, "[None]")
            Assert.False(s.Form.cboLevel2.Enabled)

            s.Form.btnTVClose.PerformClick()
            Assert.False(s.Form.TreeView.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub ResetFormClearsSourceDestinationBoxesAndLevelsAndAStartThenAsksForASource()
        Using s As New Session()
            s.Prepare("/fonts", "/sorted", "Font Type", "Foundry")
            s.Form.btnReset.PerformClick()
            Assert.Equal("", s.Form.cboSource.Text)
            Assert.Equal("", s.Form.cboDestination.Text)
            ' Or, not OrElse, so all four boxes are read; the result is False only when every box
            ' is unticked.
            Assert.False(s.Form.cbTTF.Checked Or s.Form.cbOTF.Checked Or s.Form.cbRaster.Checked Or s.Form.cbType1.Checked)
            Assert.Equal("", s.Form.cboLevel1.Text & s.Form.cboLevel2.Text)
            Assert.False(s.Form.cboLevel1.Enabled Or s.Form.cboLevel2.Enabled)

            ' After the reset the source is "", so the message has nothing between "folder: " and
            ' " doesn't", giving the two spaces in the expected text.
            s.Form.btnStart.PerformClick()
            Assert.StartsWith("Non-existent folder: Your requested source folder:  doesn't exist.", s.Dialogs.Single())
        End Using
    End Sub

    <Theory>
    <InlineData(False, True, True, "Non-existent folder: Your requested source folder: ")>
    <InlineData(True, False, True, "Non-existent folder: Your requested destination folder: ")>
    <InlineData(True, True, False, "I don't know what you're doing ...: You must check at least one of the boxes")>
    Public Sub StartSaysWhatIsMissing(ByVal sourceThere As Boolean, ByVal destThere As Boolean, ByVal typeChecked As Boolean, ByVal message As String)
        Dim source As New Folder(), dest As New Folder()
        Using s As New Session()
            ' Each row leaves out exactly one thing. Item("gone") and Item("new") name paths that
            ' are never created, and a False typeChecked unticks all four boxes that Prepare
            ' ticked.
            s.Prepare(If(sourceThere, source.Path, source.Item("gone")), If(destThere, dest.Path, dest.Item("new")), "Font Type")
            s.Form.cbTTF.Checked = typeChecked : s.Form.cbOTF.Checked = typeChecked
            s.Form.cbRaster.Checked = typeChecked : s.Form.cbType1.Checked = typeChecked
            s.Form.btnStart.PerformClick()
            ' First, because the first dialog names the missing item; the button still reading
            ' Start shows that no run began.
            Assert.StartsWith(message, s.Dialogs.First())
            Assert.Equal("Start", s.Form.btnStart.Text)
        End Using
    End Sub

    <Fact>
    Public Sub PauseHoldsTheRunAndCancelStopsIt()
        Dim source As Folder = SourceTree(), dest As New Folder()
        ' The five font files at the top of SourceTree; junk.ttf and the copy in the subfolder are
        ' left out of the count.
        Dim fonts As String() = {"DejaVuSans.ttf", "Serif.ttc", "NimbusSans-Regular.otf", "sserife.fon", "NimbusRoman.pfb"}
        ' -1 means the run has not paused yet. It becomes 0 when the pause is clicked, then the
        ' number of fonts still in the source while paused.
        Dim keptWhilePaused As Integer = -1
        ' With move on, each handled file leaves the source, so the source shows how far the run
        ' got.
        Using s As New Session(Sub(m) m.optMove = True)
            s.Prepare(source.Path, dest.Path, "Font Type")
            ' At the first file, whichever the folder lists first, the run is paused; while it
            ' waits, Resume and Cancel are clicked.
            AddHandler s.Form.tsStatus.TextChanged, Sub()
                                                        ' The status text changes per file. Only the first
                                                        ' "Processing" change clicks Start again, which
                                                        ' pauses the run; the guard stops later files from
                                                        ' clicking it again.
                                                        If s.Form.tsStatus.Text.StartsWith("Processing") AndAlso keptWhilePaused < 0 Then
                                                            keptWhilePaused = 0
                                                            s.Form.btnStart.PerformClick()
                                                        End If
                                                    End Sub
            ' This timer ticks while the paused run waits. It only acts once the button reads
            ' "Resume". It then counts the fonts still in the source, resumes, and clicks Close to
            ' cancel.
            Using resumer As New Timer With {.Interval = 50}
                AddHandler resumer.Tick, Sub()
                                            If s.Form.btnStart.Text <> "Resume" Then Return
                                            keptWhilePaused = fonts.Count(Function(f) File.Exists(source.Item(f)))
                                            s.Form.btnStart.PerformClick()
                                            s.Form.btnClose.PerformClick()
                                        End Sub
                resumer.Start()
                s.Form.btnStart.PerformClick()
            End Using
            ' A cancelled run leaves the form open, with the close button reading Exit.
            Assert.Equal("Exit", s.Form.btnClose.Text)
        End Using
        ' All five fonts were still in the source while paused, so the pause held the run before
        ' the first file was moved.
        Assert.Equal(fonts.Length, keptWhilePaused)
        Assert.Contains("User interrupted operation", File.ReadAllText(dest.Item("FontOrg.log")))
        ' The file in hand when Cancel came is finished; every other font stays in the source.
        Assert.True(fonts.Count(Function(f) File.Exists(source.Item(f))) >= fonts.Length - 1)
    End Sub

    <Fact>
    Public Sub ConvertDesignerFileReversesTheNamesAndRestoresTheOriginal()
        Dim designers As String = Path.Combine(Application.StartupPath, "designers.txt")
        ' The file as shipped; the Finally block writes it back, whatever the test does to it.
        Dim given As String = File.ReadAllText(designers)
        ' A line with no name field is copied as it is.
        File.AppendAllText(designers, "onlyone" & vbLf)
        ' The text that both the backup and the restore must match, including the appended line.
        Dim original As String = File.ReadAllText(designers)
        Try
            Using s As New Session()
                ' "Yes" answers the conversion's confirmation dialogs.
                s.Answer = Sub(dialog) Session.ClickButton(dialog, "Yes")
                ' Each restore brings the original back, however often it is done.
                For round As Integer = 1 To 2
                    ' The first click reverses the file. It adds a "# reversed" first line, adds a
                    ' second column with each name turned "last, first", and keeps the previous
                    ' text in designers.old.
                    s.Form.ConvertFoundryFileToolStripMenuItem.PerformClick()
                    Dim reversed As String() = File.ReadAllLines(designers)
                    Assert.Equal("# reversed", reversed(0))
                    Assert.Contains("hermann zapf" & vbTab & "Zapf, Hermann", reversed)
                    Assert.Contains("onlyone", reversed)
                    Assert.Equal(original, File.ReadAllText(Path.ChangeExtension(designers, ".old")))

                    ' A second click on an already reversed file shows the error and puts the
                    ' original text back, so the next round starts from the same file.
                    s.Form.ConvertFoundryFileToolStripMenuItem.PerformClick()
                    Assert.StartsWith("File Error: This is already a reversed file.", s.Dialogs.Last())
                    Assert.Equal(original, File.ReadAllText(designers))
                Next
            End Using
        Finally
            File.WriteAllText(designers, given)
            ' Files the conversion may leave beside the program; they are removed so that later
            ' runs start clean.
            For Each left As String In {"newdesigners.old", "newdesigners.txt", "designers.old"}
                File.Delete(Path.Combine(Application.StartupPath, left))
            Next
        End Try
    End Sub

    <Theory>
    <InlineData("Save", "Files will be copied")>
    <InlineData("Cancel", "Files will be moved")>
    Public Sub OptionsSaveKeepsAndCancelDiscards(ByVal button As String, ByVal logged As String)
        Dim source As New Folder(), dest As New Folder()
        source.Add("DejaVuSans.ttf", DejaVu)
        ' optMove is saved as True first, so only a Save from the dialog can store False.
        Using s As New Session(Sub(m)
                                   m.optMove = True
                                   m.Save()
                               End Sub)
            s.Answer = Sub(dialog)
                           ' The dialog unticks Move files before the button is clicked; Cancel
                           ' must discard that change.
                           CType(dialog, frmOptions).cbMoveFiles.Checked = False
                           Session.ClickButton(dialog, button)
                       End Sub
            s.Form.OptionsToolStripMenuItem.PerformClick()
            s.Prepare(source.Path, dest.Path, "Font Type")
            s.Form.btnStart.PerformClick()
        End Using
        ' The run's log follows the choice: "Save" logs copying, "Cancel" logs moving.
        Assert.Contains(logged, File.ReadAllText(dest.Item("FontOrg.log")))
        ' Reload reads what was stored. For "Save" the expected optMove is False, and for "Cancel"
        ' it is True.
        Global.FontOrg3.My.MySettings.Default.Reload()
        Assert.Equal(button = "Cancel", Global.FontOrg3.My.MySettings.Default.optMove)
    End Sub

    <Fact>
    Public Sub ClearRegistryDeletesTheSettingsAndEmptiesTheHistoriesForGood()
        Using s As New Session(Sub(m)
                                   ' Each history holds one path. The trailing ";" adds no empty
                                   ' item, as the count of 1 below shows.
                                   m.mruSource = "/fonts;" : m.mruDestination = "/sorted;"
                                   m.Save()
                               End Sub)
            s.Answer = Sub(dialog)
                           CType(dialog, frmOptions).tbSound.Text = "chimes.wav"
                           Session.ClickButton(dialog, "Save")
                       End Sub
            s.Form.OptionsToolStripMenuItem.PerformClick()
            Assert.Equal("chimes.wav", GetSetting(Title, "Settings", "strSound"))
            Assert.Equal(1, s.Form.cboSource.Items.Count)
            ' Nothing clicks the first button of the clear-registry confirmation.
            s.Answer = Sub(dialog) Session.ClickButton(dialog, Nothing)
            s.Form.ClearRegistryToolStripMenuItem.PerformClick()
            Assert.StartsWith("Done!: All default entries have been deleted.", s.Dialogs.Last())
            Assert.Empty(s.Form.cboSource.Items)
            Assert.Empty(s.Form.cboDestination.Items)
            ' Exit saves the settings, so the restart below shows whether the emptied histories
            ' were saved that way.
            s.Form.ExitToolStripMenuItem.PerformClick()
        End Using
        ' "" once the stored sound option has been deleted.
        Assert.Equal("", GetSetting(Title, "Settings", "strSound"))
        Using s As New Session(restart:=True)
            Assert.Empty(s.Form.cboSource.Items)
            Assert.Empty(s.Form.cboDestination.Items)
        End Using
    End Sub

    <Fact>
    Public Sub OptionsSaveKeepsTheSoundPathWhenOptionsIsOpenedAndSavedAgain()
        ' A path in a fresh folder that is never created; only the text is stored and shown back.
        Dim sound As String = New Folder().Item("done.wav")
        Dim opened As Integer = 0, shown As String = ""
        Using s As New Session(Sub(m) m.Save())
            s.Answer = Sub(dialog)
                           opened += 1
                           ' The first opening types the sound path. The second records what the
                           ' dialog shows, which must be the path saved by the first.
                           If opened = 1 Then CType(dialog, frmOptions).tbSound.Text = sound Else shown = CType(dialog, frmOptions).tbSound.Text
                           Session.ClickButton(dialog, "Save")
                       End Sub
            s.Form.OptionsToolStripMenuItem.PerformClick()
            s.Form.OptionsToolStripMenuItem.PerformClick()
        End Using
        Assert.Equal(sound, shown)
        Global.FontOrg3.My.MySettings.Default.Reload()
        Assert.Equal(sound, Global.FontOrg3.My.MySettings.Default.strSound)
    End Sub

    <Fact>
    Public Sub HelpContentsOpensTheHelpFileInTheViewerOrSaysItIsMissing()
        Dim helpfile As String = Path.Combine(Application.StartupPath, "FontOrg.chm")
        ' The viewer that Mono starts (MONO_HELP_VIEWER) here records what it was given.
        Dim viewer As New Folder()
        ' A shell script that writes its first argument, the file it was asked to open, into
        ' "opened".
        File.WriteAllText(viewer.Item("viewer"), "#!/bin/sh" & vbLf & "echo ""$1"" > """ & viewer.Item("opened") & """" & vbLf)
        ' chmod marks the script executable, so it can be run as the viewer.
        Process.Start("chmod", "+x """ & viewer.Item("viewer") & """").WaitForExit()
        Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", viewer.Item("viewer"))
        Try
            Using s As New Session()
                s.Form.HelpContentsToolStripMenuItem.PerformClick()
                ' The viewer runs as its own process, so the test polls for its output for up to
                ' ten seconds.
                Dim waited As Stopwatch = Stopwatch.StartNew()
                While Not File.Exists(viewer.Item("opened")) AndAlso waited.ElapsedMilliseconds < 10000
                    Threading.Thread.Sleep(50)
                End While
                Assert.Equal(helpfile, File.ReadAllText(viewer.Item("opened")).Trim())

                File.Move(helpfile, helpfile & ".away")
                s.Form.HelpContentsToolStripMenuItem.PerformClick()
                ' The program joins the folder and file name with a backslash, so the expected
                ' message has "\" even though the path itself uses "/". Single, because the first
                ' click opened the viewer without a dialog.
                Assert.StartsWith("Font Org Help File Error: The help file, " & Application.StartupPath & "\FontOrg.chm, is missing.", s.Dialogs.Single())
            End Using
        Finally
            ' The variable and the help file are restored even when an assertion fails, since
            ' later tests share both.
            Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", Nothing)
            If File.Exists(helpfile & ".away") Then File.Move(helpfile & ".away", helpfile)
        End Try
    End Sub

    <Fact>
    Public Sub ExitSavesTheSettingsThatTheNextStartRestores()
        Using s As New Session()
            s.Prepare("/fonts", "/sorted", "Font Type", "Foundry")
            ' With no run going, the close button closes the form, which saves the settings the
            ' restart reloads.
            s.Form.btnClose.PerformClick()
            Assert.True(s.Form.IsDisposed)
        End Using
        Using s As New Session(restart:=True)
            Assert.Equal("/fonts", s.Form.cboSource.Text)
            Assert.Equal("/sorted", s.Form.cboDestination.Text)
            Assert.Equal("Font Type", s.Form.cboLevel1.Text)
            Assert.Equal("Foundry", s.Form.cboLevel2.Text)
            Assert.True(s.Form.cbTTF.Checked)
            ' The Exit menu item closes the form the same way.
            s.Form.ExitToolStripMenuItem.PerformClick()
            Assert.True(s.Form.IsDisposed)
        End Using
    End Sub

    <Fact>
    Public Sub TheCompletionSoundPlaysAtTheEndOfARun()
        Dim source As New Folder(), dest As New Folder()
        Dim sound As String = source.Item("done.wav")
        File.WriteAllBytes(sound, {&H52, &H49, &H46, &H46, 36, 0, 0, 0, &H57, &H41, &H56, &H45, &H66, &H6D, &H74, &H20, 16, 0, 0, 0, 1, 0, 1, 0, &H40, &H1F, 0, 0, &H80, &H3E, 0, 0, 2, 0, 16, 0, &H64, &H61, &H74, &H61, 0, 0, 0, 0})
        ' Back-dating the last access time means any read of the file during the run moves it past
        ' that date, which the final assertion checks.
        File.SetLastAccessTime(sound, New Date(2000, 1, 1))
        Using s As New Session(Sub(m)
                                   ' Sound on, pointing at the file above, so that the end of the
                                   ' run plays it.
                                   m.optSound = True : m.strSound = sound
                               End Sub)
            s.Prepare(source.Path, dest.Path, "Font Type")
            s.Form.btnStart.PerformClick()
        End Using
        ' Playing reads the file.
        Assert.True(File.GetLastAccessTime(sound) > New Date(2000, 1, 1))
    End Sub
End Class
