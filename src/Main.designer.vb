Partial Class Main
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Main))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel6 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel4 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel5 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ClearScreen2 = New System.Windows.Forms.Button
        Me.Restart2 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.WipeOneCycle = New System.Windows.Forms.Button
        Me.Restart = New System.Windows.Forms.Button
        Me.TakeaSnapshotWithAnnotate = New System.Windows.Forms.Button
        Me.pictureBox2 = New System.Windows.Forms.PictureBox
        Me.ListView2 = New System.Windows.Forms.ListView
        Me.Logging = New System.Windows.Forms.Button
        Me.ClearScreen = New System.Windows.Forms.Button
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.TurnCirculatorOn = New System.Windows.Forms.Button
        Me.TakeaSnapshot = New System.Windows.Forms.Button
        Me.LogoBox = New System.Windows.Forms.PictureBox
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ManagePCPDAFilesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ScrollIntervalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ScrollInterval1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ScrollInterval2 = New System.Windows.Forms.ToolStripMenuItem
        Me.ScrollInterval5 = New System.Windows.Forms.ToolStripMenuItem
        Me.ScrollInterval10 = New System.Windows.Forms.ToolStripMenuItem
        Me.ScrollInterval15 = New System.Windows.Forms.ToolStripMenuItem
        Me.ScrollInterval30 = New System.Windows.Forms.ToolStripMenuItem
        Me.ScrollInterval60 = New System.Windows.Forms.ToolStripMenuItem
        Me.ScrollIntervalCustom = New System.Windows.Forms.ToolStripMenuItem
        Me.CustomScroll = New System.Windows.Forms.ToolStripTextBox
        Me.SetSnapshotLocation = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem5 = New System.Windows.Forms.ToolStripMenuItem
        Me.GraphingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CopyPDAFilesToPC = New System.Windows.Forms.ToolStripMenuItem
        Me.ChangeCOMPortToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ControlSoftwareVersionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LoggingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ManageMantaFilesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExportAllFilesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LoggingIntervalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MantaWarmupTimeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem14 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem15 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem16 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem17 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem18 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem19 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem20 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem21 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem22 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem23 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem24 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem25 = New System.Windows.Forms.ToolStripMenuItem
        Me.CustomToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.IntervalMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem10 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem11 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem12 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem13 = New System.Windows.Forms.ToolStripMenuItem
        Me.CustomToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TurbidityWipesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CalRecordToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SensorInfoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CalibrateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SetMantaTimeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SetBPToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DebugScrollMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SensorsToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.Manta2VersionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.DeleteACustomParameterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SensorsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SystemToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AutoShutDownTimeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CommandPromptToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SetupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DebugToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.ToolStripContainer1.BottomToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        CType(Me.pictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LogoBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripContainer1
        '
        resources.ApplyResources(Me.ToolStripContainer1, "ToolStripContainer1")
        '
        'ToolStripContainer1.BottomToolStripPanel
        '
        resources.ApplyResources(Me.ToolStripContainer1.BottomToolStripPanel, "ToolStripContainer1.BottomToolStripPanel")
        Me.ToolStripContainer1.BottomToolStripPanel.Controls.Add(Me.StatusStrip1)
        '
        'ToolStripContainer1.ContentPanel
        '
        resources.ApplyResources(Me.ToolStripContainer1.ContentPanel, "ToolStripContainer1.ContentPanel")
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.ClearScreen2)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.Restart2)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.Button2)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.Button1)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.WipeOneCycle)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.Restart)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.TakeaSnapshotWithAnnotate)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.pictureBox2)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.ListView2)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.Logging)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.ClearScreen)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.ListView1)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.TurnCirculatorOn)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.TakeaSnapshot)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.LogoBox)
        resources.ApplyResources(Me.ToolStripContainer1.LeftToolStripPanel, "ToolStripContainer1.LeftToolStripPanel")
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        resources.ApplyResources(Me.ToolStripContainer1.RightToolStripPanel, "ToolStripContainer1.RightToolStripPanel")
        resources.ApplyResources(Me.ToolStripContainer1.TopToolStripPanel, "ToolStripContainer1.TopToolStripPanel")
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.MenuStrip1)
        '
        'StatusStrip1
        '
        resources.ApplyResources(Me.StatusStrip1, "StatusStrip1")
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripProgressBar1, Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel6, Me.ToolStripStatusLabel2, Me.ToolStripStatusLabel3, Me.ToolStripStatusLabel4, Me.ToolStripStatusLabel5})
        Me.StatusStrip1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.ManagerRenderMode
        '
        'ToolStripProgressBar1
        '
        resources.ApplyResources(Me.ToolStripProgressBar1, "ToolStripProgressBar1")
        Me.ToolStripProgressBar1.AutoToolTip = True
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        '
        'ToolStripStatusLabel1
        '
        resources.ApplyResources(Me.ToolStripStatusLabel1, "ToolStripStatusLabel1")
        Me.ToolStripStatusLabel1.AutoToolTip = True
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        '
        'ToolStripStatusLabel6
        '
        resources.ApplyResources(Me.ToolStripStatusLabel6, "ToolStripStatusLabel6")
        Me.ToolStripStatusLabel6.ForeColor = System.Drawing.SystemColors.Highlight
        Me.ToolStripStatusLabel6.Name = "ToolStripStatusLabel6"
        '
        'ToolStripStatusLabel2
        '
        resources.ApplyResources(Me.ToolStripStatusLabel2, "ToolStripStatusLabel2")
        Me.ToolStripStatusLabel2.AutoToolTip = True
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        '
        'ToolStripStatusLabel3
        '
        resources.ApplyResources(Me.ToolStripStatusLabel3, "ToolStripStatusLabel3")
        Me.ToolStripStatusLabel3.AutoToolTip = True
        Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        '
        'ToolStripStatusLabel4
        '
        resources.ApplyResources(Me.ToolStripStatusLabel4, "ToolStripStatusLabel4")
        Me.ToolStripStatusLabel4.AutoToolTip = True
        Me.ToolStripStatusLabel4.Name = "ToolStripStatusLabel4"
        '
        'ToolStripStatusLabel5
        '
        resources.ApplyResources(Me.ToolStripStatusLabel5, "ToolStripStatusLabel5")
        Me.ToolStripStatusLabel5.AutoToolTip = True
        Me.ToolStripStatusLabel5.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripStatusLabel5.Name = "ToolStripStatusLabel5"
        '
        'ClearScreen2
        '
        resources.ApplyResources(Me.ClearScreen2, "ClearScreen2")
        Me.ClearScreen2.Name = "ClearScreen2"
        Me.ClearScreen2.UseVisualStyleBackColor = True
        '
        'Restart2
        '
        resources.ApplyResources(Me.Restart2, "Restart2")
        Me.Restart2.Name = "Restart2"
        Me.Restart2.UseVisualStyleBackColor = True
        '
        'Button2
        '
        resources.ApplyResources(Me.Button2, "Button2")
        Me.Button2.Name = "Button2"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'WipeOneCycle
        '
        resources.ApplyResources(Me.WipeOneCycle, "WipeOneCycle")
        Me.WipeOneCycle.Name = "WipeOneCycle"
        Me.WipeOneCycle.UseVisualStyleBackColor = True
        '
        'Restart
        '
        resources.ApplyResources(Me.Restart, "Restart")
        Me.Restart.Name = "Restart"
        Me.Restart.UseVisualStyleBackColor = True
        '
        'TakeaSnapshotWithAnnotate
        '
        resources.ApplyResources(Me.TakeaSnapshotWithAnnotate, "TakeaSnapshotWithAnnotate")
        Me.TakeaSnapshotWithAnnotate.Name = "TakeaSnapshotWithAnnotate"
        Me.TakeaSnapshotWithAnnotate.UseVisualStyleBackColor = True
        '
        'pictureBox2
        '
        resources.ApplyResources(Me.pictureBox2, "pictureBox2")
        Me.pictureBox2.Name = "pictureBox2"
        Me.pictureBox2.TabStop = False
        '
        'ListView2
        '
        resources.ApplyResources(Me.ListView2, "ListView2")
        Me.ListView2.BackColor = System.Drawing.Color.Gold
        Me.ListView2.FullRowSelect = True
        Me.ListView2.GridLines = True
        Me.ListView2.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.ListView2.Name = "ListView2"
        Me.ListView2.Scrollable = False
        Me.ListView2.UseCompatibleStateImageBehavior = False
        Me.ListView2.View = System.Windows.Forms.View.Details
        '
        'Logging
        '
        resources.ApplyResources(Me.Logging, "Logging")
        Me.Logging.ForeColor = System.Drawing.Color.Red
        Me.Logging.Name = "Logging"
        Me.Logging.UseVisualStyleBackColor = True
        '
        'ClearScreen
        '
        resources.ApplyResources(Me.ClearScreen, "ClearScreen")
        Me.ClearScreen.Name = "ClearScreen"
        Me.ClearScreen.UseVisualStyleBackColor = True
        '
        'ListView1
        '
        resources.ApplyResources(Me.ListView1, "ListView1")
        Me.ListView1.FullRowSelect = True
        Me.ListView1.GridLines = True
        Me.ListView1.HideSelection = False
        Me.ListView1.Name = "ListView1"
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'TurnCirculatorOn
        '
        resources.ApplyResources(Me.TurnCirculatorOn, "TurnCirculatorOn")
        Me.TurnCirculatorOn.Name = "TurnCirculatorOn"
        Me.TurnCirculatorOn.UseVisualStyleBackColor = True
        '
        'TakeaSnapshot
        '
        resources.ApplyResources(Me.TakeaSnapshot, "TakeaSnapshot")
        Me.TakeaSnapshot.Name = "TakeaSnapshot"
        Me.TakeaSnapshot.UseVisualStyleBackColor = True
        '
        'LogoBox
        '
        resources.ApplyResources(Me.LogoBox, "LogoBox")
        Me.LogoBox.Name = "LogoBox"
        Me.LogoBox.TabStop = False
        '
        'SetupToolStripMenuItem
        '
        ' Set up before MenuStrip1 takes it: Mono takes an item's shortcut only when it has one as it is added.
        resources.ApplyResources(Me.SetupToolStripMenuItem, "SetupToolStripMenuItem")
        Me.SetupToolStripMenuItem.Name = "SetupToolStripMenuItem"
        '
        'MenuStrip1
        '
        resources.ApplyResources(Me.MenuStrip1, "MenuStrip1")
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.LoggingToolStripMenuItem, Me.SensorsToolStripMenuItem, Me.SystemToolStripMenuItem, Me.CommandPromptToolStripMenuItem, Me.SetupToolStripMenuItem, Me.DebugToolStripMenuItem})
        Me.MenuStrip1.Name = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        resources.ApplyResources(Me.FileToolStripMenuItem, "FileToolStripMenuItem")
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ManagePCPDAFilesToolStripMenuItem, Me.ScrollIntervalToolStripMenuItem, Me.SetSnapshotLocation, Me.MenuItem5, Me.GraphingToolStripMenuItem, Me.CopyPDAFilesToPC, Me.ChangeCOMPortToolStripMenuItem, Me.ControlSoftwareVersionToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        '
        'ManagePCPDAFilesToolStripMenuItem
        '
        resources.ApplyResources(Me.ManagePCPDAFilesToolStripMenuItem, "ManagePCPDAFilesToolStripMenuItem")
        Me.ManagePCPDAFilesToolStripMenuItem.Name = "ManagePCPDAFilesToolStripMenuItem"
        '
        'ScrollIntervalToolStripMenuItem
        '
        resources.ApplyResources(Me.ScrollIntervalToolStripMenuItem, "ScrollIntervalToolStripMenuItem")
        Me.ScrollIntervalToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ScrollInterval1, Me.ScrollInterval2, Me.ScrollInterval5, Me.ScrollInterval10, Me.ScrollInterval15, Me.ScrollInterval30, Me.ScrollInterval60, Me.ScrollIntervalCustom})
        Me.ScrollIntervalToolStripMenuItem.Name = "ScrollIntervalToolStripMenuItem"
        '
        'ScrollInterval1
        '
        resources.ApplyResources(Me.ScrollInterval1, "ScrollInterval1")
        Me.ScrollInterval1.Checked = True
        Me.ScrollInterval1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ScrollInterval1.Name = "ScrollInterval1"
        '
        'ScrollInterval2
        '
        resources.ApplyResources(Me.ScrollInterval2, "ScrollInterval2")
        Me.ScrollInterval2.Name = "ScrollInterval2"
        '
        'ScrollInterval5
        '
        resources.ApplyResources(Me.ScrollInterval5, "ScrollInterval5")
        Me.ScrollInterval5.Name = "ScrollInterval5"
        '
        'ScrollInterval10
        '
        resources.ApplyResources(Me.ScrollInterval10, "ScrollInterval10")
        Me.ScrollInterval10.Name = "ScrollInterval10"
        '
        'ScrollInterval15
        '
        resources.ApplyResources(Me.ScrollInterval15, "ScrollInterval15")
        Me.ScrollInterval15.Name = "ScrollInterval15"
        '
        'ScrollInterval30
        '
        resources.ApplyResources(Me.ScrollInterval30, "ScrollInterval30")
        Me.ScrollInterval30.Name = "ScrollInterval30"
        '
        'ScrollInterval60
        '
        resources.ApplyResources(Me.ScrollInterval60, "ScrollInterval60")
        Me.ScrollInterval60.Name = "ScrollInterval60"
        '
        'ScrollIntervalCustom
        '
        resources.ApplyResources(Me.ScrollIntervalCustom, "ScrollIntervalCustom")
        Me.ScrollIntervalCustom.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CustomScroll})
        Me.ScrollIntervalCustom.Name = "ScrollIntervalCustom"
        '
        'CustomScroll
        '
        resources.ApplyResources(Me.CustomScroll, "CustomScroll")
        Me.CustomScroll.AutoToolTip = True
        Me.CustomScroll.Name = "CustomScroll"
        '
        'SetSnapshotLocation
        '
        resources.ApplyResources(Me.SetSnapshotLocation, "SetSnapshotLocation")
        Me.SetSnapshotLocation.Name = "SetSnapshotLocation"
        '
        'MenuItem5
        '
        resources.ApplyResources(Me.MenuItem5, "MenuItem5")
        Me.MenuItem5.Name = "MenuItem5"
        '
        'GraphingToolStripMenuItem
        '
        resources.ApplyResources(Me.GraphingToolStripMenuItem, "GraphingToolStripMenuItem")
        Me.GraphingToolStripMenuItem.Name = "GraphingToolStripMenuItem"
        '
        'CopyPDAFilesToPC
        '
        resources.ApplyResources(Me.CopyPDAFilesToPC, "CopyPDAFilesToPC")
        Me.CopyPDAFilesToPC.Name = "CopyPDAFilesToPC"
        '
        'ChangeCOMPortToolStripMenuItem
        '
        resources.ApplyResources(Me.ChangeCOMPortToolStripMenuItem, "ChangeCOMPortToolStripMenuItem")
        Me.ChangeCOMPortToolStripMenuItem.Name = "ChangeCOMPortToolStripMenuItem"
        '
        'ControlSoftwareVersionToolStripMenuItem
        '
        resources.ApplyResources(Me.ControlSoftwareVersionToolStripMenuItem, "ControlSoftwareVersionToolStripMenuItem")
        Me.ControlSoftwareVersionToolStripMenuItem.Name = "ControlSoftwareVersionToolStripMenuItem"
        '
        'LoggingToolStripMenuItem
        '
        resources.ApplyResources(Me.LoggingToolStripMenuItem, "LoggingToolStripMenuItem")
        Me.LoggingToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ManageMantaFilesToolStripMenuItem, Me.ExportAllFilesToolStripMenuItem, Me.LoggingIntervalToolStripMenuItem, Me.CalRecordToolStripMenuItem, Me.SensorInfoToolStripMenuItem, Me.CalibrateToolStripMenuItem, Me.Manta2VersionToolStripMenuItem, Me.ToolStripMenuItem1, Me.DeleteACustomParameterToolStripMenuItem})
        Me.LoggingToolStripMenuItem.Name = "LoggingToolStripMenuItem"
        '
        'ManageMantaFilesToolStripMenuItem
        '
        resources.ApplyResources(Me.ManageMantaFilesToolStripMenuItem, "ManageMantaFilesToolStripMenuItem")
        Me.ManageMantaFilesToolStripMenuItem.Name = "ManageMantaFilesToolStripMenuItem"
        '
        'ExportAllFilesToolStripMenuItem
        '
        resources.ApplyResources(Me.ExportAllFilesToolStripMenuItem, "ExportAllFilesToolStripMenuItem")
        Me.ExportAllFilesToolStripMenuItem.Name = "ExportAllFilesToolStripMenuItem"
        '
        'LoggingIntervalToolStripMenuItem
        '
        resources.ApplyResources(Me.LoggingIntervalToolStripMenuItem, "LoggingIntervalToolStripMenuItem")
        Me.LoggingIntervalToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MantaWarmupTimeToolStripMenuItem, Me.IntervalMenuItem, Me.TurbidityWipesToolStripMenuItem})
        Me.LoggingIntervalToolStripMenuItem.Name = "LoggingIntervalToolStripMenuItem"
        '
        'MantaWarmupTimeToolStripMenuItem
        '
        resources.ApplyResources(Me.MantaWarmupTimeToolStripMenuItem, "MantaWarmupTimeToolStripMenuItem")
        Me.MantaWarmupTimeToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem14, Me.ToolStripMenuItem15, Me.ToolStripMenuItem16, Me.ToolStripMenuItem17, Me.ToolStripMenuItem18, Me.ToolStripMenuItem19, Me.ToolStripMenuItem20, Me.ToolStripMenuItem21, Me.ToolStripMenuItem22, Me.ToolStripMenuItem23, Me.ToolStripMenuItem24, Me.ToolStripMenuItem25, Me.CustomToolStripMenuItem1})
        Me.MantaWarmupTimeToolStripMenuItem.Name = "MantaWarmupTimeToolStripMenuItem"
        '
        'ToolStripMenuItem14
        '
        resources.ApplyResources(Me.ToolStripMenuItem14, "ToolStripMenuItem14")
        Me.ToolStripMenuItem14.Checked = True
        Me.ToolStripMenuItem14.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ToolStripMenuItem14.Name = "ToolStripMenuItem14"
        '
        'ToolStripMenuItem15
        '
        resources.ApplyResources(Me.ToolStripMenuItem15, "ToolStripMenuItem15")
        Me.ToolStripMenuItem15.Name = "ToolStripMenuItem15"
        '
        'ToolStripMenuItem16
        '
        resources.ApplyResources(Me.ToolStripMenuItem16, "ToolStripMenuItem16")
        Me.ToolStripMenuItem16.Name = "ToolStripMenuItem16"
        '
        'ToolStripMenuItem17
        '
        resources.ApplyResources(Me.ToolStripMenuItem17, "ToolStripMenuItem17")
        Me.ToolStripMenuItem17.Name = "ToolStripMenuItem17"
        '
        'ToolStripMenuItem18
        '
        resources.ApplyResources(Me.ToolStripMenuItem18, "ToolStripMenuItem18")
        Me.ToolStripMenuItem18.Name = "ToolStripMenuItem18"
        '
        'ToolStripMenuItem19
        '
        resources.ApplyResources(Me.ToolStripMenuItem19, "ToolStripMenuItem19")
        Me.ToolStripMenuItem19.Name = "ToolStripMenuItem19"
        '
        'ToolStripMenuItem20
        '
        resources.ApplyResources(Me.ToolStripMenuItem20, "ToolStripMenuItem20")
        Me.ToolStripMenuItem20.Name = "ToolStripMenuItem20"
        '
        'ToolStripMenuItem21
        '
        resources.ApplyResources(Me.ToolStripMenuItem21, "ToolStripMenuItem21")
        Me.ToolStripMenuItem21.Name = "ToolStripMenuItem21"
        '
        'ToolStripMenuItem22
        '
        resources.ApplyResources(Me.ToolStripMenuItem22, "ToolStripMenuItem22")
        Me.ToolStripMenuItem22.Name = "ToolStripMenuItem22"
        '
        'ToolStripMenuItem23
        '
        resources.ApplyResources(Me.ToolStripMenuItem23, "ToolStripMenuItem23")
        Me.ToolStripMenuItem23.Name = "ToolStripMenuItem23"
        '
        'ToolStripMenuItem24
        '
        resources.ApplyResources(Me.ToolStripMenuItem24, "ToolStripMenuItem24")
        Me.ToolStripMenuItem24.Name = "ToolStripMenuItem24"
        '
        'ToolStripMenuItem25
        '
        resources.ApplyResources(Me.ToolStripMenuItem25, "ToolStripMenuItem25")
        Me.ToolStripMenuItem25.Name = "ToolStripMenuItem25"
        '
        'CustomToolStripMenuItem1
        '
        resources.ApplyResources(Me.CustomToolStripMenuItem1, "CustomToolStripMenuItem1")
        Me.CustomToolStripMenuItem1.Name = "CustomToolStripMenuItem1"
        '
        'IntervalMenuItem
        '
        resources.ApplyResources(Me.IntervalMenuItem, "IntervalMenuItem")
        Me.IntervalMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem2, Me.ToolStripMenuItem3, Me.ToolStripMenuItem4, Me.ToolStripMenuItem5, Me.ToolStripMenuItem6, Me.ToolStripMenuItem7, Me.ToolStripMenuItem8, Me.ToolStripMenuItem9, Me.ToolStripMenuItem10, Me.ToolStripMenuItem11, Me.ToolStripMenuItem12, Me.ToolStripMenuItem13, Me.CustomToolStripMenuItem})
        Me.IntervalMenuItem.Name = "IntervalMenuItem"
        '
        'ToolStripMenuItem2
        '
        resources.ApplyResources(Me.ToolStripMenuItem2, "ToolStripMenuItem2")
        Me.ToolStripMenuItem2.Checked = True
        Me.ToolStripMenuItem2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        '
        'ToolStripMenuItem3
        '
        resources.ApplyResources(Me.ToolStripMenuItem3, "ToolStripMenuItem3")
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        '
        'ToolStripMenuItem4
        '
        resources.ApplyResources(Me.ToolStripMenuItem4, "ToolStripMenuItem4")
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        '
        'ToolStripMenuItem5
        '
        resources.ApplyResources(Me.ToolStripMenuItem5, "ToolStripMenuItem5")
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        '
        'ToolStripMenuItem6
        '
        resources.ApplyResources(Me.ToolStripMenuItem6, "ToolStripMenuItem6")
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        '
        'ToolStripMenuItem7
        '
        resources.ApplyResources(Me.ToolStripMenuItem7, "ToolStripMenuItem7")
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        '
        'ToolStripMenuItem8
        '
        resources.ApplyResources(Me.ToolStripMenuItem8, "ToolStripMenuItem8")
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        '
        'ToolStripMenuItem9
        '
        resources.ApplyResources(Me.ToolStripMenuItem9, "ToolStripMenuItem9")
        Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        '
        'ToolStripMenuItem10
        '
        resources.ApplyResources(Me.ToolStripMenuItem10, "ToolStripMenuItem10")
        Me.ToolStripMenuItem10.Name = "ToolStripMenuItem10"
        '
        'ToolStripMenuItem11
        '
        resources.ApplyResources(Me.ToolStripMenuItem11, "ToolStripMenuItem11")
        Me.ToolStripMenuItem11.Name = "ToolStripMenuItem11"
        '
        'ToolStripMenuItem12
        '
        resources.ApplyResources(Me.ToolStripMenuItem12, "ToolStripMenuItem12")
        Me.ToolStripMenuItem12.Name = "ToolStripMenuItem12"
        '
        'ToolStripMenuItem13
        '
        resources.ApplyResources(Me.ToolStripMenuItem13, "ToolStripMenuItem13")
        Me.ToolStripMenuItem13.Name = "ToolStripMenuItem13"
        '
        'CustomToolStripMenuItem
        '
        resources.ApplyResources(Me.CustomToolStripMenuItem, "CustomToolStripMenuItem")
        Me.CustomToolStripMenuItem.Name = "CustomToolStripMenuItem"
        '
        'TurbidityWipesToolStripMenuItem
        '
        resources.ApplyResources(Me.TurbidityWipesToolStripMenuItem, "TurbidityWipesToolStripMenuItem")
        Me.TurbidityWipesToolStripMenuItem.Name = "TurbidityWipesToolStripMenuItem"
        '
        'CalRecordToolStripMenuItem
        '
        resources.ApplyResources(Me.CalRecordToolStripMenuItem, "CalRecordToolStripMenuItem")
        Me.CalRecordToolStripMenuItem.Name = "CalRecordToolStripMenuItem"
        '
        'SensorInfoToolStripMenuItem
        '
        resources.ApplyResources(Me.SensorInfoToolStripMenuItem, "SensorInfoToolStripMenuItem")
        Me.SensorInfoToolStripMenuItem.Name = "SensorInfoToolStripMenuItem"
        '
        'CalibrateToolStripMenuItem
        '
        resources.ApplyResources(Me.CalibrateToolStripMenuItem, "CalibrateToolStripMenuItem")
        Me.CalibrateToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SetMantaTimeToolStripMenuItem, Me.SetBPToolStripMenuItem, Me.DebugScrollMenuItem, Me.SensorsToolStripMenuItem1})
        Me.CalibrateToolStripMenuItem.Name = "CalibrateToolStripMenuItem"
        '
        'SetMantaTimeToolStripMenuItem
        '
        resources.ApplyResources(Me.SetMantaTimeToolStripMenuItem, "SetMantaTimeToolStripMenuItem")
        Me.SetMantaTimeToolStripMenuItem.Name = "SetMantaTimeToolStripMenuItem"
        '
        'SetBPToolStripMenuItem
        '
        resources.ApplyResources(Me.SetBPToolStripMenuItem, "SetBPToolStripMenuItem")
        Me.SetBPToolStripMenuItem.Name = "SetBPToolStripMenuItem"
        '
        'DebugScrollMenuItem
        '
        resources.ApplyResources(Me.DebugScrollMenuItem, "DebugScrollMenuItem")
        Me.DebugScrollMenuItem.Name = "DebugScrollMenuItem"
        '
        'SensorsToolStripMenuItem1
        '
        resources.ApplyResources(Me.SensorsToolStripMenuItem1, "SensorsToolStripMenuItem1")
        Me.SensorsToolStripMenuItem1.Name = "SensorsToolStripMenuItem1"
        '
        'Manta2VersionToolStripMenuItem
        '
        resources.ApplyResources(Me.Manta2VersionToolStripMenuItem, "Manta2VersionToolStripMenuItem")
        Me.Manta2VersionToolStripMenuItem.Name = "Manta2VersionToolStripMenuItem"
        '
        'ToolStripMenuItem1
        '
        resources.ApplyResources(Me.ToolStripMenuItem1, "ToolStripMenuItem1")
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        '
        'DeleteACustomParameterToolStripMenuItem
        '
        resources.ApplyResources(Me.DeleteACustomParameterToolStripMenuItem, "DeleteACustomParameterToolStripMenuItem")
        Me.DeleteACustomParameterToolStripMenuItem.Name = "DeleteACustomParameterToolStripMenuItem"
        '
        'SensorsToolStripMenuItem
        '
        resources.ApplyResources(Me.SensorsToolStripMenuItem, "SensorsToolStripMenuItem")
        Me.SensorsToolStripMenuItem.Name = "SensorsToolStripMenuItem"
        '
        'SystemToolStripMenuItem
        '
        resources.ApplyResources(Me.SystemToolStripMenuItem, "SystemToolStripMenuItem")
        Me.SystemToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AutoShutDownTimeToolStripMenuItem})
        Me.SystemToolStripMenuItem.Name = "SystemToolStripMenuItem"
        '
        'AutoShutDownTimeToolStripMenuItem
        '
        resources.ApplyResources(Me.AutoShutDownTimeToolStripMenuItem, "AutoShutDownTimeToolStripMenuItem")
        Me.AutoShutDownTimeToolStripMenuItem.Name = "AutoShutDownTimeToolStripMenuItem"
        '
        'CommandPromptToolStripMenuItem
        '
        resources.ApplyResources(Me.CommandPromptToolStripMenuItem, "CommandPromptToolStripMenuItem")
        Me.CommandPromptToolStripMenuItem.Name = "CommandPromptToolStripMenuItem"
        '
        'DebugToolStripMenuItem
        '
        resources.ApplyResources(Me.DebugToolStripMenuItem, "DebugToolStripMenuItem")
        Me.DebugToolStripMenuItem.Name = "DebugToolStripMenuItem"
        '
        'SaveFileDialog1
        '
        resources.ApplyResources(Me.SaveFileDialog1, "SaveFileDialog1")
        '
        'FolderBrowserDialog1
        '
        resources.ApplyResources(Me.FolderBrowserDialog1, "FolderBrowserDialog1")
        '
        'Main
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.HelpButton = True

        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "Main"
        Me.ToolStripContainer1.BottomToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.BottomToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.ContentPanel.PerformLayout()
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        CType(Me.pictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LogoBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel6 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel4 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel5 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ClearScreen2 As System.Windows.Forms.Button
    Friend WithEvents Restart2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents WipeOneCycle As System.Windows.Forms.Button
    Friend WithEvents Restart As System.Windows.Forms.Button
    Friend WithEvents TakeaSnapshotWithAnnotate As System.Windows.Forms.Button
    Friend WithEvents pictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents ClearScreen As System.Windows.Forms.Button
    Friend WithEvents TakeaSnapshot As System.Windows.Forms.Button
    Friend WithEvents LogoBox As System.Windows.Forms.PictureBox
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ManagePCPDAFilesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ScrollInterval1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ScrollInterval2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ScrollInterval5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ScrollInterval10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ScrollInterval15 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ScrollInterval30 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ScrollInterval60 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SetSnapshotLocation As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GraphingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyPDAFilesToPC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChangeCOMPortToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ControlSoftwareVersionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LoggingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ManageMantaFilesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportAllFilesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LoggingIntervalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MantaWarmupTimeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem14 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem15 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem16 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem17 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem18 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem19 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem20 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem21 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem22 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem23 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem24 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem25 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CustomToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IntervalMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem8 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem9 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem11 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem12 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem13 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CustomToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TurbidityWipesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CalRecordToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SensorInfoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CalibrateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SetMantaTimeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SetBPToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DebugScrollMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SensorsToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Manta2VersionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteACustomParameterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SensorsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SystemToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AutoShutDownTimeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CommandPromptToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SetupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DebugToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
End Class
