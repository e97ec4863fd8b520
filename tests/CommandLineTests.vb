''' <summary>Job 2: the command line, given to the program as it starts.</summary>
Public Class CommandLineTests
    Private Shared ReadOnly Title As String = New ApplicationServices.AssemblyInfo(Reflection.Assembly.GetEntryAssembly()).Title

    <Fact>
    Public Sub SlashDDeletesTheSettingsAndCloses()
        SaveSetting(Title, "Settings", "strSound", "chimes.wav")
        Dim printed As String = CommandLine.Start("/D")
        Assert.Contains("Dialog Registry Deletion: FontOrgs entries have been deleted from the registry", printed)
        Assert.Contains("Visible False", printed)
        Assert.Equal("", GetSetting(Title, "Settings", "strSound"))
    End Sub
End Class
