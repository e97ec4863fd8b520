''' <summary>
''' Options dialog whose values live in My.Settings, apart from the sound path, which is read from
''' and written to the registry under the application title. Load reloads saved settings, centres
''' the form when the saved main location has X of 0, and fetches the sound path. It then sets the
''' enabled state of each dependent control from its checkbox, and the CheckedChanged handlers keep
''' those states in step afterwards. Save persists settings and the registry value before closing,
''' while Cancel reloads to drop edits. Browse buttons fill text boxes from file or folder dialogs,
''' and the test button plays the chosen sound.
''' </summary>
Public Class frmOptions
    Private optExact As Integer

    Private Sub btnOptSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOptSave.Click
        ' The bound controls write into My.Settings as the user edits, so this only persists
        ' values already stored in memory. The sound path also goes to the registry, where Load
        ' reads it.
        My.Settings.Save()
        ' The path is written even when the sound checkbox is cleared, so a later Load still shows
        ' the last chosen file.
        SaveSetting(My.Application.Info.Title, "Settings", "strSound", tbSound.Text)
        Me.Close()
    End Sub
    Private Sub frmOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim intLeft, intTop As Integer

        ' Reloading first makes the form open from the last saved values rather than edits left in
        ' memory by an earlier session.
        My.Settings.Reload()
        'center on parent/screen
        Dim thisScreen As Screen = Screen.FromPoint(Me.Location)
        ' Example: working area 1920 wide at left 0 and a form 400 wide give left (1920-400)/2+0 =
        ' 760; CInt rounds a half to even, so 759.5 becomes 760.
        If My.Settings.MainLocation.X = 0 Then
            intLeft = CInt(((thisScreen.WorkingArea.Width - Me.Width) / 2) + thisScreen.WorkingArea.Left)
            intTop = CInt(((thisScreen.WorkingArea.Height - Me.Height) / 2) + thisScreen.WorkingArea.Top)
            ' Without Manual start position the assigned Location would be overridden when the
            ' form is shown.
            Me.StartPosition = FormStartPosition.Manual
            Me.Location = New System.Drawing.Point(intLeft, intTop)
        End If

        ' Repeated here so the controls match the state the checkbox opens with, not only later
        ' changes.
        If Me.cbLogFiles.CheckState = CheckState.Checked Then
            Me.tbLogFiles.Enabled = True
            Me.btnBrowseLog.Enabled = True
        Else
            Me.tbLogFiles.Enabled = False
            Me.btnBrowseLog.Enabled = False
        End If

        ' The empty default leaves the box blank when no sound has been saved yet.
        Me.tbSound.Text = GetSetting(My.Application.Info.Title, "Settings", "strSound", "")
        If Me.cbSound.CheckState = CheckState.Checked Then
            Me.tbSound.Enabled = True
            Me.btnSound.Enabled = True
        Else
            Me.tbSound.Enabled = False
            Me.btnSound.Enabled = False
        End If

        ' cboExact is editable only while cbDupe is checked; cbDupe_CheckedChanged keeps this in
        ' step.
        If Me.cbDupe.Checked Then
            Me.cboExact.Enabled = True
        Else
            Me.cboExact.Enabled = False
        End If

    End Sub
    Private Sub cbLogFiles_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbLogFiles.CheckedChanged
        If Me.cbLogFiles.CheckState = CheckState.Checked Then
            Me.tbLogFiles.Enabled = True
            Me.btnBrowseLog.Enabled = True
        Else
            Me.tbLogFiles.Enabled = False
            Me.btnBrowseLog.Enabled = False
        End If
    End Sub
    Private Sub cbsound_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbSound.CheckedChanged
        If Me.cbSound.CheckState = CheckState.Checked Then
            Me.tbSound.Enabled = True
            Me.btnSound.Enabled = True
        Else
            Me.tbSound.Enabled = False
            Me.btnSound.Enabled = False
        End If
    End Sub
    Private Sub btnOptCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOptCancel.Click
        ' The bound controls have already written the edits into My.Settings, so they are
        ' discarded here.
        My.Settings.Reload()
        Me.Close()
    End Sub

    Private Sub btnBrowseLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseLog.Click
        Dim FolderBrowserDialog1 As New System.Windows.Forms.FolderBrowserDialog
        FolderBrowserDialog1.ShowNewFolderButton = True
        ' An empty box leaves the dialog at its own default folder.
        If tbLogFiles.Text <> "" Then
            FolderBrowserDialog1.SelectedPath = tbLogFiles.Text
        End If
        FolderBrowserDialog1.Description = "Select the folder where you would like to put the log files"
        ' Cancelling the dialog leaves the current path untouched.
        If FolderBrowserDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            tbLogFiles.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    Private Sub btnSound_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSound.Click
        Dim OpenFileDialog1 As New System.Windows.Forms.OpenFileDialog()

        OpenFileDialog1.InitialDirectory = "c:\"
        OpenFileDialog1.Filter = "wav files (*.wav)|*.wav|All files (*.*)|*.*"
        OpenFileDialog1.FilterIndex = 1
        ' RestoreDirectory puts the process's current directory back after the dialog closes.
        OpenFileDialog1.RestoreDirectory = True

        If OpenFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            tbSound.Text = OpenFileDialog1.FileName
        End If
    End Sub

    Private Sub btnSoundTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSoundTest.Click
        Try
            ' Background mode returns at once; an empty or unreadable path throws here and falls
            ' through to the stock chime.
            My.Computer.Audio.Play(tbSound.Text, AudioPlayMode.Background)
        Catch ex As Exception
            My.Computer.Audio.Play("c:\windows\media\chimes.wav")
        End Try
    End Sub

    Private Sub btnBrowseRenamer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseRenamer.Click
        Dim OpenFileDialog1 As New System.Windows.Forms.OpenFileDialog()

        OpenFileDialog1.InitialDirectory = "c:\"
        OpenFileDialog1.Filter = "FontRenamer.exe|FontRenamer.exe|All Executables (*.exe)|*.exe|All files (*.*)|*.*"
        ' Index 1 preselects the first filter pair, showing only files with that exact name.
        OpenFileDialog1.FilterIndex = 1
        OpenFileDialog1.RestoreDirectory = True

        If OpenFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            tbRenamer.Text = OpenFileDialog1.FileName
        End If
    End Sub

    Private Sub cbDupe_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbDupe.CheckedChanged
        If Me.cbDupe.Checked Then
            Me.cboExact.Enabled = True
        Else
            Me.cboExact.Enabled = False
        End If
    End Sub
End Class
