<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOptions
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOptions))
        Me.btnOptSave = New System.Windows.Forms.Button
        Me.btnOptCancel = New System.Windows.Forms.Button
        Me.CNetHelpProvider = New System.Windows.Forms.HelpProvider
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.btnBrowseLog = New System.Windows.Forms.Button
        Me.btnSound = New System.Windows.Forms.Button
        Me.lblDuplicates = New System.Windows.Forms.Label
        Me.lblInvalid = New System.Windows.Forms.Label
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.btnSoundTest = New System.Windows.Forms.Button
        Me.cbRenamer = New System.Windows.Forms.CheckBox
        Me.tbRenamer = New System.Windows.Forms.TextBox
        Me.btnBrowseRenamer = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cblink = New System.Windows.Forms.CheckBox
        Me.cbMoveFiles = New System.Windows.Forms.CheckBox
        Me.cbDupe = New System.Windows.Forms.CheckBox
        Me.cboInvalid = New System.Windows.Forms.ComboBox
        Me.cboExact = New System.Windows.Forms.ComboBox
        Me.tbSound = New System.Windows.Forms.TextBox
        Me.cbSound = New System.Windows.Forms.CheckBox
        Me.tbLogFiles = New System.Windows.Forms.TextBox
        Me.cbLogFiles = New System.Windows.Forms.CheckBox
        Me.cbOverrideReality = New System.Windows.Forms.CheckBox
        Me.cbUseAssumptions = New System.Windows.Forms.CheckBox
        Me.cbSubdirectories = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'btnOptSave
        '
        Me.CNetHelpProvider.SetHelpKeyword(Me.btnOptSave, "frmOptions.htm#frmOptions_btnOptSave")
        Me.CNetHelpProvider.SetHelpNavigator(Me.btnOptSave, System.Windows.Forms.HelpNavigator.Topic)
        Me.btnOptSave.Location = New System.Drawing.Point(241, 262)
        Me.btnOptSave.Name = "btnOptSave"
        Me.CNetHelpProvider.SetShowHelp(Me.btnOptSave, True)
        Me.btnOptSave.Size = New System.Drawing.Size(75, 24)
        Me.btnOptSave.TabIndex = 16
        Me.btnOptSave.Text = "Save"
        Me.btnOptSave.UseVisualStyleBackColor = True
        '
        'btnOptCancel
        '
        Me.CNetHelpProvider.SetHelpKeyword(Me.btnOptCancel, "frmOptions.htm#frmOptions_btnOptCancel")
        Me.CNetHelpProvider.SetHelpNavigator(Me.btnOptCancel, System.Windows.Forms.HelpNavigator.Topic)
        Me.btnOptCancel.Location = New System.Drawing.Point(337, 262)
        Me.btnOptCancel.Name = "btnOptCancel"
        Me.CNetHelpProvider.SetShowHelp(Me.btnOptCancel, True)
        Me.btnOptCancel.Size = New System.Drawing.Size(75, 24)
        Me.btnOptCancel.TabIndex = 17
        Me.btnOptCancel.Text = "Cancel"
        Me.btnOptCancel.UseVisualStyleBackColor = True
        '
        'CNetHelpProvider
        '
        Me.CNetHelpProvider.HelpNamespace = "FontOrg.chm"
        '
        'btnBrowseLog
        '
        Me.btnBrowseLog.Enabled = False
        Me.btnBrowseLog.Location = New System.Drawing.Point(454, 101)
        Me.btnBrowseLog.Name = "btnBrowseLog"
        Me.btnBrowseLog.Size = New System.Drawing.Size(70, 21)
        Me.btnBrowseLog.TabIndex = 10
        Me.btnBrowseLog.Text = "Browse..."
        Me.btnBrowseLog.UseVisualStyleBackColor = True
        '
        'btnSound
        '
        Me.btnSound.Location = New System.Drawing.Point(456, 159)
        Me.btnSound.Name = "btnSound"
        Me.btnSound.Size = New System.Drawing.Size(70, 21)
        Me.btnSound.TabIndex = 13
        Me.btnSound.Text = "Browse..."
        Me.btnSound.UseVisualStyleBackColor = True
        '
        'lblDuplicates
        '
        Me.lblDuplicates.AutoSize = True
        Me.lblDuplicates.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDuplicates.Location = New System.Drawing.Point(28, 29)
        Me.lblDuplicates.Name = "lblDuplicates"
        Me.lblDuplicates.Size = New System.Drawing.Size(103, 13)
        Me.lblDuplicates.TabIndex = 0
        Me.lblDuplicates.Text = "Exact Duplicates"
        '
        'lblInvalid
        '
        Me.lblInvalid.AutoSize = True
        Me.lblInvalid.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInvalid.Location = New System.Drawing.Point(29, 71)
        Me.lblInvalid.Name = "lblInvalid"
        Me.lblInvalid.Size = New System.Drawing.Size(75, 13)
        Me.lblInvalid.TabIndex = 2
        Me.lblInvalid.Text = "Invalid Files"
        '
        'btnSoundTest
        '
        Me.btnSoundTest.Location = New System.Drawing.Point(452, 186)
        Me.btnSoundTest.Name = "btnSoundTest"
        Me.btnSoundTest.Size = New System.Drawing.Size(72, 21)
        Me.btnSoundTest.TabIndex = 18
        Me.btnSoundTest.Text = "Play WAV"
        '
        'cbRenamer
        '
        Me.cbRenamer.AutoSize = True
        Me.cbRenamer.Enabled = False
        Me.cbRenamer.Location = New System.Drawing.Point(215, 21)
        Me.cbRenamer.Name = "cbRenamer"
        Me.cbRenamer.Size = New System.Drawing.Size(137, 17)
        Me.cbRenamer.TabIndex = 19
        Me.cbRenamer.Text = "Use RedEar's Renamer"
        Me.ToolTip1.SetToolTip(Me.cbRenamer, "Check to use RedEars FontRenamer")
        Me.cbRenamer.UseVisualStyleBackColor = True
        '
        'tbRenamer
        '
        Me.tbRenamer.Enabled = False
        Me.tbRenamer.Location = New System.Drawing.Point(213, 38)
        Me.tbRenamer.Name = "tbRenamer"
        Me.tbRenamer.Size = New System.Drawing.Size(235, 20)
        Me.tbRenamer.TabIndex = 20
        Me.ToolTip1.SetToolTip(Me.tbRenamer, "The Path to FontRenamer.exe")
        '
        'btnBrowseRenamer
        '
        Me.btnBrowseRenamer.Enabled = False
        Me.btnBrowseRenamer.Location = New System.Drawing.Point(454, 37)
        Me.btnBrowseRenamer.Name = "btnBrowseRenamer"
        Me.btnBrowseRenamer.Size = New System.Drawing.Size(70, 20)
        Me.btnBrowseRenamer.TabIndex = 21
        Me.btnBrowseRenamer.Text = "Browse..."
        Me.ToolTip1.SetToolTip(Me.btnBrowseRenamer, "Browse to the location of FontRenamer")
        Me.btnBrowseRenamer.UseVisualStyleBackColor = True
        '
        'cblink
        '
        Me.cblink.AutoSize = True
        Me.cblink.Checked = My.MySettings.Default.optLink
        Me.cblink.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "optLink", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.cblink.Location = New System.Drawing.Point(29, 244)
        Me.cblink.Name = "cblink"
        Me.cblink.Size = New System.Drawing.Size(99, 17)
        Me.cblink.TabIndex = 25
        Me.cblink.Text = "Create Shortuts"
        Me.cblink.UseVisualStyleBackColor = True
        '
        'cbMoveFiles
        '
        Me.cbMoveFiles.AutoSize = True
        Me.cbMoveFiles.Checked = My.MySettings.Default.optMove
        Me.cbMoveFiles.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "optMove", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.cbMoveFiles.Location = New System.Drawing.Point(29, 194)
        Me.cbMoveFiles.Name = "cbMoveFiles"
        Me.cbMoveFiles.Size = New System.Drawing.Size(77, 17)
        Me.cbMoveFiles.TabIndex = 23
        Me.cbMoveFiles.Text = "Move Files"
        Me.ToolTip1.SetToolTip(Me.cbMoveFiles, "If checked, files will be moved; if not they will be copied")
        Me.cbMoveFiles.UseVisualStyleBackColor = True
        '
        'cbDupe
        '
        Me.cbDupe.AutoSize = True
        Me.cbDupe.Checked = My.MySettings.Default.optDupe
        Me.cbDupe.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "optDupe", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.cbDupe.Location = New System.Drawing.Point(29, 219)
        Me.cbDupe.Name = "cbDupe"
        Me.cbDupe.Size = New System.Drawing.Size(125, 17)
        Me.cbDupe.TabIndex = 22
        Me.cbDupe.Text = "Check for Duplicates"
        Me.ToolTip1.SetToolTip(Me.cbDupe, "Determines whether I save and reuse the hash table for duplicate processing.  Ple" & _
                "ase see Documentation.")
        Me.cbDupe.UseVisualStyleBackColor = True
        '
        'cboInvalid
        '
        Me.cboInvalid.DataBindings.Add(New System.Windows.Forms.Binding("Text", My.MySettings.Default, "optInvalid", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.cboInvalid.FormattingEnabled = True
        Me.cboInvalid.Items.AddRange(New Object() {"Leave alone", "Delete to Recycle Bin", "Delete directly", "Rename in Source Directory", "Move to Invalid Files"})
        Me.cboInvalid.Location = New System.Drawing.Point(31, 87)
        Me.cboInvalid.Name = "cboInvalid"
        Me.cboInvalid.Size = New System.Drawing.Size(141, 21)
        Me.cboInvalid.TabIndex = 3
        Me.cboInvalid.Text = My.MySettings.Default.optInvalid
        '
        'cboExact
        '
        Me.cboExact.DataBindings.Add(New System.Windows.Forms.Binding("Text", My.MySettings.Default, "optExact", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.cboExact.FormattingEnabled = True
        Me.cboExact.Items.AddRange(New Object() {"Leave alone", "Delete to Recycle Bin", "Delete directly"})
        Me.cboExact.Location = New System.Drawing.Point(29, 47)
        Me.cboExact.Name = "cboExact"
        Me.cboExact.Size = New System.Drawing.Size(141, 21)
        Me.cboExact.TabIndex = 1
        Me.cboExact.Text = My.MySettings.Default.optExact
        '
        'tbSound
        '
        Me.tbSound.DataBindings.Add(New System.Windows.Forms.Binding("Text", My.MySettings.Default, "strSound", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.tbSound.Location = New System.Drawing.Point(215, 159)
        Me.tbSound.Name = "tbSound"
        Me.tbSound.Size = New System.Drawing.Size(235, 20)
        Me.tbSound.TabIndex = 12
        Me.tbSound.Text = My.MySettings.Default.strSound
        '
        'cbSound
        '
        Me.cbSound.AutoSize = True
        Me.cbSound.Checked = My.MySettings.Default.optSound
        Me.cbSound.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "optSound", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.cbSound.Location = New System.Drawing.Point(215, 136)
        Me.cbSound.Name = "cbSound"
        Me.cbSound.Size = New System.Drawing.Size(148, 17)
        Me.cbSound.TabIndex = 11
        Me.cbSound.Text = "Enable Completion Sound"
        Me.cbSound.UseVisualStyleBackColor = True
        '
        'tbLogFiles
        '
        Me.tbLogFiles.DataBindings.Add(New System.Windows.Forms.Binding("Text", My.MySettings.Default, "strLogFiles", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.tbLogFiles.Enabled = False
        Me.tbLogFiles.Location = New System.Drawing.Point(215, 101)
        Me.tbLogFiles.Name = "tbLogFiles"
        Me.CNetHelpProvider.SetShowHelp(Me.tbLogFiles, False)
        Me.tbLogFiles.Size = New System.Drawing.Size(235, 20)
        Me.tbLogFiles.TabIndex = 9
        Me.tbLogFiles.Text = My.MySettings.Default.strLogFiles
        '
        'cbLogFiles
        '
        Me.cbLogFiles.AutoSize = True
        Me.cbLogFiles.Checked = My.MySettings.Default.optLogFiles
        Me.cbLogFiles.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "optLogFiles", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.cbLogFiles.Location = New System.Drawing.Point(215, 78)
        Me.cbLogFiles.Name = "cbLogFiles"
        Me.cbLogFiles.Size = New System.Drawing.Size(161, 17)
        Me.cbLogFiles.TabIndex = 8
        Me.cbLogFiles.Text = "Alternate location for log files"
        Me.cbLogFiles.UseVisualStyleBackColor = True
        '
        'cbOverrideReality
        '
        Me.cbOverrideReality.AutoSize = True
        Me.cbOverrideReality.Checked = My.MySettings.Default.optOverrideReality
        Me.cbOverrideReality.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "optOverrideReality", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.cbOverrideReality.Enabled = False
        Me.CNetHelpProvider.SetHelpKeyword(Me.cbOverrideReality, "frmOptions.htm#frmOptions_cbOverrideReality")
        Me.CNetHelpProvider.SetHelpNavigator(Me.cbOverrideReality, System.Windows.Forms.HelpNavigator.Topic)
        Me.cbOverrideReality.Location = New System.Drawing.Point(45, 167)
        Me.cbOverrideReality.Name = "cbOverrideReality"
        Me.CNetHelpProvider.SetShowHelp(Me.cbOverrideReality, True)
        Me.cbOverrideReality.Size = New System.Drawing.Size(108, 17)
        Me.cbOverrideReality.TabIndex = 7
        Me.cbOverrideReality.Text = "... override reallity"
        Me.cbOverrideReality.UseVisualStyleBackColor = True
        '
        'cbUseAssumptions
        '
        Me.cbUseAssumptions.AutoSize = True
        Me.cbUseAssumptions.Checked = My.MySettings.Default.optAssumption
        Me.cbUseAssumptions.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "optAssumption", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CNetHelpProvider.SetHelpKeyword(Me.cbUseAssumptions, "frmOptions.htm#frmOptions_cbUseAssumptions")
        Me.CNetHelpProvider.SetHelpNavigator(Me.cbUseAssumptions, System.Windows.Forms.HelpNavigator.Topic)
        Me.cbUseAssumptions.Location = New System.Drawing.Point(29, 144)
        Me.cbUseAssumptions.Name = "cbUseAssumptions"
        Me.CNetHelpProvider.SetShowHelp(Me.cbUseAssumptions, True)
        Me.cbUseAssumptions.Size = New System.Drawing.Size(102, 17)
        Me.cbUseAssumptions.TabIndex = 6
        Me.cbUseAssumptions.Text = "Use Assumption"
        Me.cbUseAssumptions.UseVisualStyleBackColor = True
        '
        'cbSubdirectories
        '
        Me.cbSubdirectories.AutoSize = True
        Me.cbSubdirectories.Checked = My.MySettings.Default.optSubdirectories
        Me.cbSubdirectories.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "optSubdirectories", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CNetHelpProvider.SetHelpKeyword(Me.cbSubdirectories, "frmOptions.htm#frmOptions_cbSubdirectories")
        Me.CNetHelpProvider.SetHelpNavigator(Me.cbSubdirectories, System.Windows.Forms.HelpNavigator.Topic)
        Me.cbSubdirectories.Location = New System.Drawing.Point(29, 119)
        Me.cbSubdirectories.Name = "cbSubdirectories"
        Me.CNetHelpProvider.SetShowHelp(Me.cbSubdirectories, True)
        Me.cbSubdirectories.Size = New System.Drawing.Size(134, 17)
        Me.cbSubdirectories.TabIndex = 4
        Me.cbSubdirectories.Text = "Process Subdirectories"
        Me.ToolTip1.SetToolTip(Me.cbSubdirectories, "If checked I'llprocess all directories below the selected source directory.")
        Me.cbSubdirectories.UseVisualStyleBackColor = True
        '
        'frmOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(544, 308)
        Me.Controls.Add(Me.cblink)
        Me.Controls.Add(Me.cbMoveFiles)
        Me.Controls.Add(Me.cbDupe)
        Me.Controls.Add(Me.btnBrowseRenamer)
        Me.Controls.Add(Me.tbRenamer)
        Me.Controls.Add(Me.cbRenamer)
        Me.Controls.Add(Me.btnSoundTest)
        Me.Controls.Add(Me.cboInvalid)
        Me.Controls.Add(Me.cboExact)
        Me.Controls.Add(Me.lblInvalid)
        Me.Controls.Add(Me.lblDuplicates)
        Me.Controls.Add(Me.btnSound)
        Me.Controls.Add(Me.tbSound)
        Me.Controls.Add(Me.cbSound)
        Me.Controls.Add(Me.btnBrowseLog)
        Me.Controls.Add(Me.tbLogFiles)
        Me.Controls.Add(Me.cbLogFiles)
        Me.Controls.Add(Me.cbOverrideReality)
        Me.Controls.Add(Me.cbUseAssumptions)
        Me.Controls.Add(Me.btnOptCancel)
        Me.Controls.Add(Me.btnOptSave)
        Me.Controls.Add(Me.cbSubdirectories)
        Me.DataBindings.Add(New System.Windows.Forms.Binding("Location", My.MySettings.Default, "OptionsLocation", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CNetHelpProvider.SetHelpKeyword(Me, "frmOptions.htm")
        Me.CNetHelpProvider.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = My.MySettings.Default.OptionsLocation
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOptions"
        Me.CNetHelpProvider.SetShowHelp(Me, True)
        Me.Text = "FontOrg Options"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cbSubdirectories As System.Windows.Forms.CheckBox
    Friend WithEvents btnOptSave As System.Windows.Forms.Button
    Friend WithEvents btnOptCancel As System.Windows.Forms.Button
    Friend WithEvents cbUseAssumptions As System.Windows.Forms.CheckBox
    Friend WithEvents cbOverrideReality As System.Windows.Forms.CheckBox
    Friend WithEvents CNetHelpProvider As System.Windows.Forms.HelpProvider
    Friend WithEvents cbLogFiles As System.Windows.Forms.CheckBox
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents tbLogFiles As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowseLog As System.Windows.Forms.Button
    Friend WithEvents cbSound As System.Windows.Forms.CheckBox
    Friend WithEvents tbSound As System.Windows.Forms.TextBox
    Friend WithEvents btnSound As System.Windows.Forms.Button
    Friend WithEvents lblDuplicates As System.Windows.Forms.Label
    Friend WithEvents lblInvalid As System.Windows.Forms.Label
    Friend WithEvents cboExact As System.Windows.Forms.ComboBox
    Friend WithEvents cboInvalid As System.Windows.Forms.ComboBox
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents btnSoundTest As System.Windows.Forms.Button
    Friend WithEvents cbRenamer As System.Windows.Forms.CheckBox
    Friend WithEvents tbRenamer As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowseRenamer As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents cbDupe As System.Windows.Forms.CheckBox
    Friend WithEvents cbMoveFiles As System.Windows.Forms.CheckBox
    Friend WithEvents cblink As System.Windows.Forms.CheckBox
End Class
