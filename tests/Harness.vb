<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Opens the real Main form as the program does and answers the modal dialogs it shows, so that
''' no test waits on one.
''' </summary>
Friend Class Session
    Implements IDisposable

    Public ReadOnly Form As Main
    ''' <summary>Caption and text of each dialog answered, in order.</summary>
    Public ReadOnly Dialogs As New List(Of String)
    ''' <summary>
    ''' Acts on an open dialog; by default the button named by FONTORG3_ANSWER (see
    ''' CommandLine.Start), else its first button, is clicked.
    ''' </summary>
    Public Answer As Action(Of Form) = Sub(dialog) ClickButton(dialog, Environment.GetEnvironmentVariable("FONTORG3_ANSWER"))
    Private WithEvents Watch As New Timer With {.Interval = 20}

    ''' <summary>
    ''' The settings are put back to their defaults, past the first run, before the form loads;
    ''' setup may change them first. A restart starts from the settings saved last instead.
    ''' </summary>
    Public Sub New(Optional ByVal setup As Action(Of Global.FontOrg3.My.MySettings) = Nothing, Optional ByVal firstRun As Boolean = False, Optional ByVal restart As Boolean = False)
        If restart Then
            Global.FontOrg3.My.MySettings.Default.Reload()
        Else
            Global.FontOrg3.My.MySettings.Default.Reset()
            Global.FontOrg3.My.MySettings.Default.optFirstRun = firstRun
        End If
        If setup IsNot Nothing Then setup(Global.FontOrg3.My.MySettings.Default)
        Watch.Start()
        Form = New Main()
        Form.Show()
        Application.DoEvents()
    End Sub

    Private Sub Watch_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Watch.Tick
        For Each open As Form In Application.OpenForms.Cast(Of Form).ToList()
            If open.Modal AndAlso open.Visible Then
                Dim text As FieldInfo = open.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                Dialogs.Add(open.Text & ": " & If(text Is Nothing, "", CStr(text.GetValue(open))))
                Answer(open)
            End If
        Next
    End Sub

    ''' <summary>Clicks the dialog's button with this text, or its first button.</summary>
    Public Shared Sub ClickButton(ByVal dialog As Form, ByVal text As String)
        Dim buttons As New List(Of Button)
        Dim field As FieldInfo = dialog.GetType().GetField("buttons", BindingFlags.NonPublic Or BindingFlags.Instance)
        If field IsNot Nothing Then buttons.AddRange(CType(field.GetValue(dialog), Button()).Where(Function(b) b IsNot Nothing))
        buttons.AddRange(dialog.Controls.OfType(Of Button)())
        buttons.First(Function(b) text Is Nothing OrElse b.Text = text).PerformClick()
    End Sub

    ''' <summary>
    ''' Fills the form as a user does for a run: source, destination, every font type, and the
    ''' sort levels in order.
    ''' </summary>
    Public Sub Prepare(ByVal source As String, ByVal dest As String, ByVal ParamArray levels As String())
        Form.cboSource.Text = source
        Form.cboDestination.Text = dest
        For Each box As CheckBox In {Form.cbTTF, Form.cbOTF, Form.cbRaster, Form.cbType1}
            box.Checked = True
        Next
        Dim boxes As ComboBox() = {Form.cboLevel1, Form.cboLevel2, Form.cboLevel3, Form.cboLevel4}
        For i As Integer = 0 To levels.Length - 1
            Choose(boxes(i), levels(i))
        Next
    End Sub

    ''' <summary>Chooses an item of a level box the way a user does: focus, pick, commit.</summary>
    Public Shared Sub Choose(ByVal box As ComboBox, ByVal item As String)
        Raise(box, "OnGotFocus")
        box.SelectedItem = item
        Raise(box, "OnSelectionChangeCommitted")
    End Sub

    Private Shared Sub Raise(ByVal box As ComboBox, ByVal method As String)
        GetType(ComboBox).GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(box, {EventArgs.Empty})
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not Form.IsDisposed Then Form.Close()
        Form.Dispose()
        Watch.Dispose()
        ' The program's files (Temp.log, Debug.log) stay open until its process ends; they are
        ' closed here as the end of that process would.
        GetType(FileSystem).GetMethod("CloseAllFiles", BindingFlags.NonPublic Or BindingFlags.Static, Nothing, {GetType(Assembly)}, Nothing).Invoke(Nothing, {GetType(Main).Assembly})
    End Sub
End Class

''' <summary>
''' Starts the program again with these command-line arguments (this test program in its child
''' role, see Program) past the first run, answering each dialog with the button named, or its
''' first button when that is Nothing, and returns what it printed.
''' </summary>
Friend Module CommandLine
    Public Function Start(ByVal answer As String, ByVal ParamArray args As String()) As String
        Global.FontOrg3.My.MySettings.Default.Reset()
        Global.FontOrg3.My.MySettings.Default.optFirstRun = False
        Global.FontOrg3.My.MySettings.Default.Save()
        Dim info As New ProcessStartInfo("mono", String.Join(" ", {Reflection.Assembly.GetEntryAssembly().Location}.Concat(args).Select(Function(a) """" & a & """"))) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        info.EnvironmentVariables("FONTORG3_CHILD") = "1"
        If answer IsNot Nothing Then info.EnvironmentVariables("FONTORG3_ANSWER") = answer
        Dim child As Process = Process.Start(info)
        Dim printed As String = child.StandardOutput.ReadToEnd()
        child.WaitForExit()
        Global.FontOrg3.My.MySettings.Default.Reload()
        Return printed
    End Function
End Module

''' <summary>The program's data files, beside it.</summary>
Friend Module DataFiles
    ''' <summary>Runs the action with these lines added to the data files named, then puts them back.</summary>
    Public Sub WithLines(ByVal lines As String, ByVal action As Action, ByVal ParamArray names As String())
        Dim files As String() = names.Select(Function(n) Path.Combine(Application.StartupPath, n)).ToArray()
        Dim kept As Byte()() = files.Select(Function(f) File.ReadAllBytes(f)).ToArray()
        Try
            For Each f As String In files
                File.AppendAllText(f, vbLf & lines & vbLf)
            Next
            action()
        Finally
            For i As Integer = 0 To files.Length - 1
                File.WriteAllBytes(files(i), kept(i))
            Next
        End Try
    End Sub
End Module

''' <summary>A fresh folder under the system's temporary folder, with helpers to fill it.</summary>
Friend Class Folder
    Public ReadOnly Path As String = IO.Path.Combine(IO.Path.GetTempPath(), "fo3-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(Path)
    End Sub

    Public Function Item(ByVal relative As String) As String
        Return IO.Path.Combine(Path, relative)
    End Function

    ''' <summary>Copies a file into the folder under a name, making its subfolder.</summary>
    Public Sub Add(ByVal relative As String, ByVal source As String)
        Directory.CreateDirectory(IO.Path.GetDirectoryName(Item(relative)))
        File.Copy(source, Item(relative))
    End Sub
End Class
