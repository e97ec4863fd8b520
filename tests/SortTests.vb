''' <summary>Jobs 5, 6, 8 and 9: Start, duplicates, shortcuts and List on a tree of real fonts.</summary>
Public Class SortTests
    Private Shared Function Files(ByVal folder As Folder) As String()
        ' Returns every file under the folder as a path relative to it, cutting the folder path
        ' and the separator after it, then sorts the list ordinally so it can be compared with a
        ' fixed array; in ordinal order "_Invalid" sorts after "Type 1 Library" because the
        ' underscore comes after the capital letters.
        Return Directory.GetFiles(folder.Path, "*", SearchOption.AllDirectories).Select(Function(f) f.Substring(folder.Path.Length + 1)).OrderBy(Function(f) f, StringComparer.Ordinal).ToArray()
    End Function

    ''' <summary>The options as the first run sets them.</summary>
    Private Shared ReadOnly FirstRunOptions As Action(Of Global.FontOrg3.My.MySettings) =
        Sub(m)
            ' Moves rather than copies, sorts into subfolders and checks for duplicates; exact
            ' duplicates go to the Recycle Bin and invalid files are moved aside.
            m.optMove = True : m.optSubdirectories = True : m.optDupe = True
            m.optExact = "Delete to Recycle Bin" : m.optInvalid = "Move to Invalid Files"
        End Sub

    <Fact>
    Public Sub StartSortsEachFontIntoTheFoldersOfItsLevels()
        Dim source As Folder = SourceTree(), dest As New Folder()
        Using s As New Session(FirstRunOptions)
            ' Two levels are given, so each font lands in a type library folder and then in a
            ' folder for its foundry.
            s.Prepare(source.Path, dest.Path, "Font Type", "Foundry")
            s.Form.btnStart.PerformClick()
            Assert.Equal("Finished!", s.Form.tsStatus.Text)
            ' No dialog may appear during the run.
            Assert.Empty(s.Dialogs)
        End Using
        ' sserife.fon has no known foundry and goes to "_Unknown Foundry", copy.ttf is missing as
        ' a duplicate, and junk.ttf is set aside under "_Invalid" with no level folders.
        Assert.Equal({"FON Library/_Unknown Foundry/sserife.fon", "FontOrg.dat", "FontOrg.log",
                      "OTF Library/URW/NimbusSans-Regular.otf",
                      "TTF Library/DejaVu/DejaVuSans.ttf", "TTF Library/DejaVu/Serif.ttc",
                      "Type 1 Library/URW/NimbusRoman.afm", "Type 1 Library/URW/NimbusRoman.pfb", "Type 1 Library/URW/NimbusRoman.pfm",
                      "_Invalid/junk.ttf"}, Files(dest))
        ' With the move option set, nothing may stay behind in the source.
        Assert.Empty(Files(source))
        Dim log As String = File.ReadAllText(dest.Item("FontOrg.log"))
        ' The log has to name each font handled, along with the duplicate it reported.
        For Each name As String In {"copy.ttf is a hashed duplicate", "DejaVuSans.ttf", "Serif.ttc", "NimbusSans-Regular.otf", "sserife.fon", "NimbusRoman.pfb", "junk.ttf"}
            Assert.Contains(name, log)
        Next
    End Sub

    <Fact>
    Public Sub DuplicatesAreDeletedAndTheHashTableIsReusedOnTheNextRun()
        Dim source As Folder = SourceTree(), dest As New Folder()
        ' A font directly in the destination's top folder is an original too.
        dest.Add("Root.ttf", DejaVuSerif)
        ' Serif.ttf has the same content as Root.ttf, so only the destination can supply its
        ' original.
        source.Add("Serif.ttf", DejaVuSerif)
        Using s As New Session(Sub(m)
                                   ' Duplicates are deleted outright, and the move option is left
                                   ' unset here.
                                   m.optSubdirectories = True : m.optDupe = True : m.optExact = "Delete directly"
                               End Sub)
            s.Prepare(source.Path, dest.Path, "Font Type")
            s.Form.btnStart.PerformClick()
            Assert.False(File.Exists(source.Item("sub/copy.ttf")))
            Assert.False(File.Exists(source.Item("Serif.ttf")))
            Dim log As String = File.ReadAllText(dest.Item("FontOrg.log"))
            ' The log line gives the full path of the original that the duplicate matched.
            Assert.Contains("copy.ttf is a hashed duplicate of " & source.Item("DejaVuSans.ttf") & " *DELETED*", log)
            Assert.Contains("Serif.ttf is a hashed duplicate of " & dest.Item("Root.ttf") & " *DELETED*", log)
            Assert.True(File.Exists(dest.Item("FontOrg.dat")))

            ' A second Start on the same destination reads the saved FontOrg.dat instead of
            ' hashing the destination again.
            s.Form.btnStart.PerformClick()
            Assert.Equal("Hash Table Loaded", s.Form.DestinationStatus.Text)

            ' A FontOrg.dat that can't be read has the destination hashed again.
            File.WriteAllText(dest.Item("FontOrg.dat"), "not a hash table")
            ' A fresh copy of the same content shows that the rebuilt table still finds Root.ttf.
            source.Add("Again.ttf", DejaVuSerif)
            s.Form.btnStart.PerformClick()
            Assert.Contains("Again.ttf is a hashed duplicate of " & dest.Item("Root.ttf") & " *DELETED*", File.ReadAllText(dest.Item("FontOrg.log")))
        End Using
    End Sub

    <Fact>
    Public Sub Type1FontsWithLongOrTakenNamesAreStillPlaced()
        Dim source As New Folder(), dest As New Folder()
        ' This name is longer than 64 characters, and it is used both alone and after "Nimbus ".
        Dim longName As String = "NimbusRomanRegularWithAFileNameThatGoesOnPastSixtyFourCharactersLong"
        For Each name As String In {"NimbusRoman", longName, "Nimbus " & longName}
            ' Each name gets a .pfb and a .pfm, so every pair is a complete Type 1 font.
            source.Add(name & ".pfb", Type1 & ".t1")
            source.Add(name & ".pfm", Type1 & ".afm")
        Next
        ' Copying leaves the source as it is, so each Start places the same fonts again.
        Using s As New Session(Sub(m) m.optMove = False)
            s.Prepare(source.Path, dest.Path, "Font Type")
            For copies As Integer = 1 To 3
                s.Form.btnStart.PerformClick()
            Next
        End Using
        ' Names over 64 characters, with a space or without, still install; the third copy of a
        ' name takes the next free suffix.
        Assert.True(File.Exists(dest.Item("Type 1 Library/" & longName & ".pfb")))
        Assert.True(File.Exists(dest.Item("Type 1 Library/Nimbus " & longName & ".pfb")))
        Assert.True(File.Exists(dest.Item("Type 1 Library/NimbusRoman[B].pfb")))
    End Sub

    <Fact>
    Public Sub CreateShortcutsMakesALinkToEachFontAndLeavesTheFont()
        Dim source As New Folder(), dest As New Folder()
        source.Add("DejaVuSans.ttf", DejaVu)
        Using s As New Session(Sub(m) m.optLink = True)
            s.Prepare(source.Path, dest.Path, "Font Type")
            s.Form.btnStart.PerformClick()
        End Using
        Assert.True(File.Exists(source.Item("DejaVuSans.ttf")))
        ' The external lnkinfo tool reads the shortcut; the path is quoted because the temporary
        ' folders may contain spaces.
        Dim lnkinfo As Process = Process.Start(New ProcessStartInfo("lnkinfo", """" & dest.Item("TTF Library/DejaVuSans.lnk") & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim shown As String = lnkinfo.StandardOutput.ReadToEnd()
        lnkinfo.WaitForExit()
        Assert.Matches("Local path\s*: " & source.Item("DejaVuSans.ttf"), shown)
        ' The shortcut's description is the font file name without its extension.
        Assert.Matches("Description\s*: DejaVuSans", shown)
    End Sub

    <Fact>
    Public Sub ListWritesTheCrossReferenceAndTouchesNoFileThenStartMoves()
        Dim source As Folder = SourceTree(), dest As New Folder()
        ' An unreadable .pfb is added so the test can show that List leaves invalid files alone
        ' too.
        File.WriteAllText(source.Item("bad.pfb"), "not a font")
        Dim before As String() = Files(source)
        Using s As New Session(FirstRunOptions)
            s.Prepare(source.Path, dest.Path, "Font Type", "Foundry")
            s.Form.btnList.PerformClick()
            Dim page As String = File.ReadAllText(dest.Item("FontOrg.htm"))
            Assert.Contains("<b>TTF</b>", page)
            ' A foundry is listed indented under its font type.
            Assert.Contains("<span class = ind25>DejaVu</span>", page)
            Assert.Contains("<b>OTF</b>", page)
            Assert.Contains("<span class = ind25>URW</span>", page)
            Assert.Contains("DejaVuSans.ttf""><em>DejaVuSans</em></a>", page)
            Assert.Contains("NimbusSans-Regular.otf""><em>NimbusSans-Regular</em></a>", page)
            ' List must not move, delete or add any file in the source.
            Assert.Equal(before, Files(source))

            ' Start in the same session, after List, still sorts and moves everything.
            s.Form.btnStart.PerformClick()
        End Using
        Assert.Empty(Files(source))
        Assert.True(File.Exists(dest.Item("TTF Library/DejaVu/DejaVuSans.ttf")))
    End Sub
End Class
