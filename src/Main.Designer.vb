Partial Class Main
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Main))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cboLevel1 = New System.Windows.Forms.ComboBox()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cbRaster = New System.Windows.Forms.CheckBox()
        Me.cbOTF = New System.Windows.Forms.CheckBox()
        Me.cbTTF = New System.Windows.Forms.CheckBox()
        Me.cbType1 = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cboLevel4 = New System.Windows.Forms.ComboBox()
        Me.cboLevel3 = New System.Windows.Forms.ComboBox()
        Me.cboLevel2 = New System.Windows.Forms.ComboBox()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.btnTVClose = New System.Windows.Forms.Button()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.TreeView = New System.Windows.Forms.TreeView()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.tsStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsFiles = New System.Windows.Forms.ToolStripStatusLabel()
        Me.btnBrowseSource = New System.Windows.Forms.Button()
        Me.btnBrowseDestination = New System.Windows.Forms.Button()
        Me.pbFiles = New System.Windows.Forms.ProgressBar()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConvertFoundryFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClearRegistryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpContentsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnList = New System.Windows.Forms.Button()
        Me.FOHelp = New System.Windows.Forms.HelpProvider()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.cboSource = New System.Windows.Forms.ComboBox()
        Me.cboDestination = New System.Windows.Forms.ComboBox()
        Me.SourceStatus = New System.Windows.Forms.Label()
        Me.DestinationStatus = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.btnStart = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 41)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(73, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Source Folder"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(13, 86)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(119, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Destination Base Folder"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboLevel1
        '
        Me.cboLevel1.DataBindings.Add(New System.Windows.Forms.Binding("Text", My.MySettings.Default, "cbolevel1", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.cboLevel1.Enabled = False
        Me.cboLevel1.FormattingEnabled = True
        Me.FOHelp.SetHelpKeyword(Me.cboLevel1, "Structure")
        Me.FOHelp.SetHelpNavigator(Me.cboLevel1, System.Windows.Forms.HelpNavigator.KeywordIndex)
        Me.cboLevel1.Location = New System.Drawing.Point(110, 33)
        Me.cboLevel1.Name = "cboLevel1"
        Me.FOHelp.SetShowHelp(Me.cboLevel1, True)
        Me.cboLevel1.Size = New System.Drawing.Size(200, 21)
        Me.cboLevel1.TabIndex = 0
        Me.cboLevel1.Text = My.MySettings.Default.cbolevel1
        Me.ToolTip1.SetToolTip(Me.cboLevel1, "This is the topmost directory level under " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "that selected in the destinati" & _
                "on directory")
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.FOHelp.SetHelpKeyword(Me.btnClose, "CloseButton")
        Me.FOHelp.SetHelpNavigator(Me.btnClose, System.Windows.Forms.HelpNavigator.KeywordIndex)
        Me.btnClose.Location = New System.Drawing.Point(411, 338)
        Me.btnClose.Name = "btnClose"
        Me.FOHelp.SetShowHelp(Me.btnClose, True)
        Me.btnClose.Size = New System.Drawing.Size(92, 27)
        Me.btnClose.TabIndex = 7
        Me.btnClose.Text = "Exit"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cbRaster)
        Me.GroupBox1.Controls.Add(Me.cbOTF)
        Me.GroupBox1.Controls.Add(Me.cbTTF)
        Me.GroupBox1.Controls.Add(Me.cbType1)
        Me.GroupBox1.Location = New System.Drawing.Point(355, 61)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(227, 121)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Select Type of fonts to process:"
        '
        'cbRaster
        '
        Me.cbRaster.AutoSize = True
        Me.cbRaster.Checked = My.MySettings.Default.cbRaster
        Me.cbRaster.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "cbRaster", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.cbRaster.Location = New System.Drawing.Point(18, 90)
        Me.cbRaster.Name = "cbRaster"
        Me.cbRaster.Size = New System.Drawing.Size(86, 17)
        Me.cbRaster.TabIndex = 12
        Me.cbRaster.Text = "Raster Fonts"
        Me.cbRaster.UseVisualStyleBackColor = True
        '
        'cbOTF
        '
        Me.cbOTF.AutoSize = True
        Me.cbOTF.Checked = My.MySettings.Default.cbOTF
        Me.cbOTF.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "cbOTF", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.cbOTF.Location = New System.Drawing.Point(18, 67)
        Me.cbOTF.Name = "cbOTF"
        Me.cbOTF.Size = New System.Drawing.Size(108, 17)
        Me.cbOTF.TabIndex = 11
        Me.cbOTF.Text = "Open Type Fonts"
        Me.cbOTF.UseVisualStyleBackColor = True
        '
        'cbTTF
        '
        Me.cbTTF.AutoSize = True
        Me.cbTTF.Checked = My.MySettings.Default.cbTTF
        Me.cbTTF.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "cbTTF", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.cbTTF.Location = New System.Drawing.Point(18, 44)
        Me.cbTTF.Name = "cbTTF"
        Me.cbTTF.Size = New System.Drawing.Size(104, 17)
        Me.cbTTF.TabIndex = 10
        Me.cbTTF.Text = "True Type Fonts"
        Me.cbTTF.UseVisualStyleBackColor = True
        '
        'cbType1
        '
        Me.cbType1.AutoSize = True
        Me.cbType1.Checked = My.MySettings.Default.cbType1
        Me.cbType1.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "cbType1", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.cbType1.Location = New System.Drawing.Point(18, 21)
        Me.cbType1.Name = "cbType1"
        Me.cbType1.Size = New System.Drawing.Size(88, 17)
        Me.cbType1.TabIndex = 9
        Me.cbType1.TabStop = False
        Me.cbType1.Text = "Type 1 Fonts"
        Me.cbType1.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.cboLevel4)
        Me.GroupBox2.Controls.Add(Me.cboLevel3)
        Me.GroupBox2.Controls.Add(Me.cboLevel2)
        Me.GroupBox2.Controls.Add(Me.cboLevel1)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 151)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(325, 170)
        Me.GroupBox2.TabIndex = 5
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Destination Folder Structure"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(22, 118)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(42, 13)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "then by"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(22, 90)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(42, 13)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "then by"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(22, 63)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(42, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "then by"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(22, 36)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(40, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Sort by"
        '
        'cboLevel4
        '
        Me.cboLevel4.DataBindings.Add(New System.Windows.Forms.Binding("Text", My.MySettings.Default, "cbolevel4", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.cboLevel4.Enabled = False
        Me.cboLevel4.FormattingEnabled = True
        Me.FOHelp.SetHelpKeyword(Me.cboLevel4, "Structure")
        Me.FOHelp.SetHelpNavigator(Me.cboLevel4, System.Windows.Forms.HelpNavigator.KeywordIndex)
        Me.cboLevel4.Location = New System.Drawing.Point(110, 114)
        Me.cboLevel4.Name = "cboLevel4"
        Me.FOHelp.SetShowHelp(Me.cboLevel4, True)
        Me.cboLevel4.Size = New System.Drawing.Size(200, 21)
        Me.cboLevel4.TabIndex = 3
        Me.cboLevel4.Text = My.MySettings.Default.cbolevel4
        '
        'cboLevel3
        '
        Me.cboLevel3.DataBindings.Add(New System.Windows.Forms.Binding("Text", My.MySettings.Default, "cbolevel3", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.cboLevel3.Enabled = False
        Me.cboLevel3.FormattingEnabled = True
        Me.FOHelp.SetHelpKeyword(Me.cboLevel3, "Structure")
        Me.FOHelp.SetHelpNavigator(Me.cboLevel3, System.Windows.Forms.HelpNavigator.KeywordIndex)
        Me.cboLevel3.Location = New System.Drawing.Point(110, 87)
        Me.cboLevel3.Name = "cboLevel3"
        Me.FOHelp.SetShowHelp(Me.cboLevel3, True)
        Me.cboLevel3.Size = New System.Drawing.Size(200, 21)
        Me.cboLevel3.TabIndex = 2
        Me.cboLevel3.Text = My.MySettings.Default.cbolevel3
        '
        'cboLevel2
        '
        Me.cboLevel2.DataBindings.Add(New System.Windows.Forms.Binding("Text", My.MySettings.Default, "cbolevel2", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.cboLevel2.Enabled = False
        Me.cboLevel2.FormattingEnabled = True
        Me.FOHelp.SetHelpKeyword(Me.cboLevel2, "Structure")
        Me.FOHelp.SetHelpNavigator(Me.cboLevel2, System.Windows.Forms.HelpNavigator.KeywordIndex)
        Me.cboLevel2.Location = New System.Drawing.Point(110, 60)
        Me.cboLevel2.Name = "cboLevel2"
        Me.FOHelp.SetShowHelp(Me.cboLevel2, True)
        Me.cboLevel2.Size = New System.Drawing.Size(200, 21)
        Me.cboLevel2.TabIndex = 1
        Me.cboLevel2.Text = My.MySettings.Default.cbolevel2
        '
        'btnReset
        '
        Me.FOHelp.SetHelpKeyword(Me.btnReset, "ResetButton")
        Me.FOHelp.SetHelpNavigator(Me.btnReset, System.Windows.Forms.HelpNavigator.KeywordIndex)
        Me.btnReset.Location = New System.Drawing.Point(21, 338)
        Me.btnReset.Name = "btnReset"
        Me.FOHelp.SetShowHelp(Me.btnReset, True)
        Me.btnReset.Size = New System.Drawing.Size(92, 27)
        Me.btnReset.TabIndex = 8
        Me.btnReset.Text = "Reset Form"
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'btnTVClose
        '
        Me.btnTVClose.Location = New System.Drawing.Point(665, 375)
        Me.btnTVClose.Name = "btnTVClose"
        Me.btnTVClose.Size = New System.Drawing.Size(113, 20)
        Me.btnTVClose.TabIndex = 14
        Me.btnTVClose.Text = "Close Structure"
        Me.btnTVClose.UseVisualStyleBackColor = True
        Me.btnTVClose.Visible = False
        '
        'TreeView
        '
        Me.TreeView.HideSelection = False
        Me.TreeView.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.TreeView.Location = New System.Drawing.Point(597, 41)
        Me.TreeView.Name = "TreeView"
        Me.TreeView.Size = New System.Drawing.Size(251, 328)
        Me.TreeView.TabIndex = 18
        Me.TreeView.Visible = False
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsStatus, Me.tsFiles})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 410)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(858, 22)
        Me.StatusStrip1.TabIndex = 2
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'tsStatus
        '
        Me.tsStatus.AutoSize = False
        Me.tsStatus.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.tsStatus.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsStatus.Name = "tsStatus"
        Me.tsStatus.Size = New System.Drawing.Size(425, 17)
        Me.tsStatus.Text = "File name"
        Me.tsStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tsFiles
        '
        Me.tsFiles.AutoSize = False
        Me.tsFiles.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.tsFiles.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsFiles.Name = "tsFiles"
        Me.tsFiles.Size = New System.Drawing.Size(120, 17)
        Me.tsFiles.Text = "file count"
        Me.tsFiles.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnBrowseSource
        '
        Me.btnBrowseSource.Location = New System.Drawing.Point(279, 61)
        Me.btnBrowseSource.Name = "btnBrowseSource"
        Me.btnBrowseSource.Size = New System.Drawing.Size(58, 21)
        Me.btnBrowseSource.TabIndex = 2
        Me.btnBrowseSource.Text = "Browse..."
        Me.btnBrowseSource.UseVisualStyleBackColor = True
        '
        'btnBrowseDestination
        '
        Me.btnBrowseDestination.Location = New System.Drawing.Point(279, 105)
        Me.btnBrowseDestination.Name = "btnBrowseDestination"
        Me.btnBrowseDestination.Size = New System.Drawing.Size(58, 21)
        Me.btnBrowseDestination.TabIndex = 4
        Me.btnBrowseDestination.Text = "Browse..."
        Me.btnBrowseDestination.UseVisualStyleBackColor = True
        '
        'pbFiles
        '
        Me.pbFiles.Enabled = False
        Me.pbFiles.Location = New System.Drawing.Point(12, 376)
        Me.pbFiles.Name = "pbFiles"
        Me.pbFiles.Size = New System.Drawing.Size(562, 18)
        Me.pbFiles.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.pbFiles.TabIndex = 26
        Me.pbFiles.UseWaitCursor = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.ToolsToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(858, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(92, 22)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'ToolsToolStripMenuItem
        '
        Me.ToolsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ConvertFoundryFileToolStripMenuItem, Me.OptionsToolStripMenuItem, Me.ClearRegistryToolStripMenuItem})
        Me.ToolsToolStripMenuItem.Name = "ToolsToolStripMenuItem"
        Me.ToolsToolStripMenuItem.Size = New System.Drawing.Size(48, 20)
        Me.ToolsToolStripMenuItem.Text = "Tools"
        '
        'ConvertFoundryFileToolStripMenuItem
        '
        Me.ConvertFoundryFileToolStripMenuItem.Name = "ConvertFoundryFileToolStripMenuItem"
        Me.ConvertFoundryFileToolStripMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.ConvertFoundryFileToolStripMenuItem.Text = "Convert Designer File"
        Me.ConvertFoundryFileToolStripMenuItem.ToolTipText = "Convert Designer file to last name first."
        '
        'OptionsToolStripMenuItem
        '
        Me.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
        Me.OptionsToolStripMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.OptionsToolStripMenuItem.Text = "Options"
        '
        'ClearRegistryToolStripMenuItem
        '
        Me.ClearRegistryToolStripMenuItem.Name = "ClearRegistryToolStripMenuItem"
        Me.ClearRegistryToolStripMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.ClearRegistryToolStripMenuItem.Text = "Clear Registry"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HelpContentsToolStripMenuItem, Me.AboutToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'HelpContentsToolStripMenuItem
        '
        Me.HelpContentsToolStripMenuItem.Name = "HelpContentsToolStripMenuItem"
        Me.HelpContentsToolStripMenuItem.Size = New System.Drawing.Size(150, 22)
        Me.HelpContentsToolStripMenuItem.Text = "Help Contents"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(150, 22)
        Me.AboutToolStripMenuItem.Text = "About"
        '
        'btnList
        '
        Me.FOHelp.SetHelpKeyword(Me.btnList, "ListButton")
        Me.FOHelp.SetHelpNavigator(Me.btnList, System.Windows.Forms.HelpNavigator.KeywordIndex)
        Me.btnList.Location = New System.Drawing.Point(151, 338)
        Me.btnList.Name = "btnList"
        Me.FOHelp.SetShowHelp(Me.btnList, True)
        Me.btnList.Size = New System.Drawing.Size(92, 27)
        Me.btnList.TabIndex = 12
        Me.btnList.Text = "List"
        Me.btnList.UseVisualStyleBackColor = True
        '
        'FOHelp
        '
        Me.FOHelp.HelpNamespace = "C:\Documents and Settings\jsmith\My Documents\Visual Studio 2005\Projects\FontOrg\Font" & _
            "Org.chm"
        '
        'cboSource
        '
        Me.cboSource.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboSource.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.FileSystemDirectories
        Me.cboSource.DataBindings.Add(New System.Windows.Forms.Binding("Text", My.MySettings.Default, "cboSource", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.cboSource.FormattingEnabled = True
        Me.cboSource.Location = New System.Drawing.Point(25, 61)
        Me.cboSource.Name = "cboSource"
        Me.cboSource.Size = New System.Drawing.Size(244, 21)
        Me.cboSource.Sorted = True
        Me.cboSource.TabIndex = 1
        Me.cboSource.Text = My.MySettings.Default.cboSource
        '
        'cboDestination
        '
        Me.cboDestination.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboDestination.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.FileSystemDirectories
        Me.cboDestination.DataBindings.Add(New System.Windows.Forms.Binding("Text", My.MySettings.Default, "cboDestination", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.cboDestination.FormattingEnabled = True
        Me.cboDestination.Location = New System.Drawing.Point(25, 105)
        Me.cboDestination.Name = "cboDestination"
        Me.cboDestination.Size = New System.Drawing.Size(244, 21)
        Me.cboDestination.Sorted = True
        Me.cboDestination.TabIndex = 3
        Me.cboDestination.Text = My.MySettings.Default.cboDestination
        '
        'SourceStatus
        '
        Me.SourceStatus.AutoSize = True
        Me.SourceStatus.Location = New System.Drawing.Point(370, 260)
        Me.SourceStatus.Name = "SourceStatus"
        Me.SourceStatus.Size = New System.Drawing.Size(41, 13)
        Me.SourceStatus.TabIndex = 27
        Me.SourceStatus.Text = "Source"
        '
        'DestinationStatus
        '
        Me.DestinationStatus.AutoSize = True
        Me.DestinationStatus.Location = New System.Drawing.Point(370, 210)
        Me.DestinationStatus.Name = "DestinationStatus"
        Me.DestinationStatus.Size = New System.Drawing.Size(60, 13)
        Me.DestinationStatus.TabIndex = 28
        Me.DestinationStatus.Text = "Destination"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(355, 240)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(76, 13)
        Me.Label7.TabIndex = 29
        Me.Label7.Text = "Source Folder:"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(355, 190)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(95, 13)
        Me.Label8.TabIndex = 30
        Me.Label8.Text = "Destination Folder:"
        '
        'btnStart
        '
        Me.btnStart.Location = New System.Drawing.Point(281, 338)
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Size = New System.Drawing.Size(92, 26)
        Me.btnStart.TabIndex = 31
        Me.btnStart.Text = "Start"
        Me.btnStart.UseVisualStyleBackColor = True
        '
        'Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(858, 432)
        Me.Controls.Add(Me.btnStart)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.DestinationStatus)
        Me.Controls.Add(Me.SourceStatus)
        Me.Controls.Add(Me.cboDestination)
        Me.Controls.Add(Me.cboSource)
        Me.Controls.Add(Me.btnList)
        Me.Controls.Add(Me.pbFiles)
        Me.Controls.Add(Me.btnBrowseDestination)
        Me.Controls.Add(Me.btnBrowseSource)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.TreeView)
        Me.Controls.Add(Me.btnTVClose)
        Me.Controls.Add(Me.btnReset)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GroupBox1)
        Me.DataBindings.Add(New System.Windows.Forms.Binding("Location", My.MySettings.Default, "MainLocation", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = My.MySettings.Default.MainLocation
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "Main"
        Me.Text = "Font Organizer v3"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
