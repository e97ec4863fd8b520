''' <summary>Job 2: the command line, given to the program as it starts.</summary>
Public Class CommandLineTests
    ''' <summary>
    ''' Application name passed to GetSetting, so these tests read the stored options under the
    ''' title that the options dialog writes them with.
    ''' </summary>
    Private Shared ReadOnly Title As String = New ApplicationServices.AssemblyInfo(Reflection.Assembly.GetEntryAssembly()).Title

    <Fact>
    Public Sub SwitchesTurnOnLogsAFolderBecomesTheSourceAndAnythingElseAsks()
        Dim source As New Folder()
        Dim debugLog As String = Path.Combine(Application.StartupPath, "Debug.log")
        ' Deleted first, so the assertions below can only match what this child run wrote.
        File.Delete(debugLog)
        ' The child gets a switch, a folder path and an unknown option. With no answer named, each
        ' dialog's first button is clicked.
        Dim printed As String = CommandLine.Start(Nothing, "/2", source.Path, "/q")
        Assert.Contains("Foundry 2  adobe  Adobe", File.ReadAllText(debugLog))
        Assert.Contains("Designer 2  hermann zapf  Hermann Zapf", File.ReadAllText(debugLog))
        Assert.Contains("Source " & source.Path, printed)
        ' Searching only past "History " checks that the folder joined the source list, not just
        ' the source box.
        Assert.Contains(source.Path, printed.Substring(printed.IndexOf("History ")))
        Assert.Contains("Dialog Unknown command line option: An unknown command line option" & vbCrLf & "/q", printed)
        Assert.Contains("Visible True", printed)
    End Sub

    <Fact>
    Public Sub AnUnknownOptionAnsweredNoCloses()
        ' Answering "No" to the unknown-option dialog should close the form, which the child
        ' prints as Visible False.
        Dim printed As String = CommandLine.Start("No", "/q")
        Assert.Contains("Dialog Unknown command line option: An unknown command line option" & vbCrLf & "/q", printed)
        Assert.Contains("Visible False", printed)
    End Sub

    <Fact>
    Public Sub SlashDAfterAnOptionsSaveDeletesTheSettingsAndCloses()
        Using s As New Session(Sub(m) m.Save())
            s.Answer = Sub(dialog)
                           CType(dialog, frmOptions).tbSound.Text = "chimes.wav"
                           Session.ClickButton(dialog, "Save")
                       End Sub
            s.Form.OptionsToolStripMenuItem.PerformClick()
        End Using
        Dim printed As String = CommandLine.Start(Nothing, "/D")
        Assert.Contains("Dialog Registry Deletion: FontOrgs entries have been deleted from the registry", printed)
        Assert.DoesNotContain("Unknown command line option", printed)
        Assert.Contains("Visible False", printed)
        ' GetSetting gives "" once the key is gone, which shows that /D removed the sound saved
        ' above.
        Assert.Equal("", GetSetting(Title, "Settings", "strSound"))
    End Sub
End Class
