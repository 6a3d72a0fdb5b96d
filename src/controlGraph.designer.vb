Partial Class controlGraph
    Inherits System.Windows.Forms.UserControl

    ' NOTE: The following procedure is required by the Windows Form Designer
    ' It can be modified using the Windows Form Designer.  
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(controlGraph))
        Me.menu_context = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmDeclutter = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmMainShowToolbar = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmCopyMain = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmMainClear = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmStatsSep = New System.Windows.Forms.ToolStripSeparator()
        Me.cmMainStats = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmCopyFDist = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmMainStatsClear = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmDebugPanel = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmMainDefaultStyle = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmMainAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me._tscMain = New System.Windows.Forms.ToolStripContainer()
        Me._scGraphAndDebug = New System.Windows.Forms.SplitContainer()
        Me._scGraphAndStatistics = New System.Windows.Forms.SplitContainer()
        Me.Field_MainPanelDB = New WinHound.MyPanel()
        Me.Field_StatisticsPanelDB = New WinHound.MyPanel()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.field_debug_datestamps = New System.Windows.Forms.CheckBox()
        Me.Field_Debug = New System.Windows.Forms.RichTextBox()
        Me.field_debug_fdist = New System.Windows.Forms.RadioButton()
        Me.field_debug_data = New System.Windows.Forms.RadioButton()
        Me.field_debug_copy = New System.Windows.Forms.Button()
        Me.field_debug_disable = New System.Windows.Forms.CheckBox()
        Me.field_debug_update = New System.Windows.Forms.CheckBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.field_debug_FPS = New System.Windows.Forms.CheckBox()
        Me.field_debug_texttrackers = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.field_yaxis_gutter_tbox = New System.Windows.Forms.TextBox()
        Me.field_yaxis_gutter_reset = New System.Windows.Forms.Button()
        Me.field_yaxis_gutter_tbar = New System.Windows.Forms.TrackBar()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.field_fact_info = New System.Windows.Forms.Label()
        Me.field_yaxis_c_reset = New System.Windows.Forms.Button()
        Me.field_yaxis_mx_reset = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.field_yaxis_mx_tbox = New System.Windows.Forms.TextBox()
        Me.field_yaxis_c_tbar = New System.Windows.Forms.TrackBar()
        Me.field_yaxis_mx_tbar = New System.Windows.Forms.TrackBar()
        Me.field_yaxis_c_tbox = New System.Windows.Forms.TextBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.field_propertygrid = New System.Windows.Forms.PropertyGrid()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.debugMainRI_Y = New System.Windows.Forms.RadioButton()
        Me.debugMainRI_X = New System.Windows.Forms.RadioButton()
        Me.Field_DebugMainRenderInfo = New System.Windows.Forms.RichTextBox()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.debugStatsRI_Y = New System.Windows.Forms.RadioButton()
        Me.debugStatsRI_X = New System.Windows.Forms.RadioButton()
        Me.Field_DebugStatsRenderInfo = New System.Windows.Forms.RichTextBox()
        Me.Field_Toolbar = New System.Windows.Forms.ToolStrip()
        Me.tsHide = New System.Windows.Forms.ToolStripButton()
        Me.tsMaximise = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsCopy1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsDebugDisable = New System.Windows.Forms.ToolStripButton()
        Me.tsMainClear = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsCopy2 = New System.Windows.Forms.ToolStripButton()
        Me.tsMainStats = New System.Windows.Forms.ToolStripButton()
        Me.tsMainStatsClear = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.tsMainSeries = New System.Windows.Forms.ToolStripSplitButton()
        Me.Series1ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Series2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsMainGraphType = New System.Windows.Forms.ToolStripSplitButton()
        Me.GraphTypesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsMainErrorBars = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsMainInfoPanel = New System.Windows.Forms.ToolStripButton()
        Me.tsMainUserLabels = New System.Windows.Forms.ToolStripButton()
        Me.tsMainXAxisAutorange = New System.Windows.Forms.ToolStripButton()
        Me.tsMainYAxisAutorange = New System.Windows.Forms.ToolStripButton()
        Me.tsMainXAxisOrigin = New System.Windows.Forms.ToolStripButton()
        Me.tsMainYAxisOrigin = New System.Windows.Forms.ToolStripButton()
        Me.tsMainYAxisLogScale = New System.Windows.Forms.ToolStripButton()
        Me.tsMainDefaultStyle = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsDebugSimulation = New System.Windows.Forms.ToolStripButton()
        Me.tsDebugPanel = New System.Windows.Forms.ToolStripButton()
        Me.tsDebugTextBoundaries = New System.Windows.Forms.ToolStripButton()
        Me.tsMainAbout = New System.Windows.Forms.ToolStripButton()
        Me.TimerSimulation = New System.Windows.Forms.Timer(Me.components)
        Me.menu_context.SuspendLayout()
        Me._tscMain.ContentPanel.SuspendLayout()
        Me._tscMain.TopToolStripPanel.SuspendLayout()
        Me._tscMain.SuspendLayout()
        Me._scGraphAndDebug.Panel1.SuspendLayout()
        Me._scGraphAndDebug.Panel2.SuspendLayout()
        Me._scGraphAndDebug.SuspendLayout()
        Me._scGraphAndStatistics.Panel1.SuspendLayout()
        Me._scGraphAndStatistics.Panel2.SuspendLayout()
        Me._scGraphAndStatistics.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.field_yaxis_gutter_tbar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.field_yaxis_c_tbar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.field_yaxis_mx_tbar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.Field_Toolbar.SuspendLayout()
        Me.SuspendLayout()
        '
        'menu_context
        '
        Me.menu_context.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmDeclutter, Me.cmMainShowToolbar, Me.ToolStripSeparator1, Me.cmCopyMain, Me.cmMainClear, Me.cmStatsSep, Me.cmMainStats, Me.cmCopyFDist, Me.cmMainStatsClear, Me.ToolStripSeparator7, Me.cmDebugPanel, Me.cmMainDefaultStyle, Me.cmMainAbout})
        Me.menu_context.Name = "menu_context"
        Me.menu_context.Size = New System.Drawing.Size(189, 264)
        '
        'cmDeclutter
        '
        Me.cmDeclutter.Name = "cmDeclutter"
        Me.cmDeclutter.Size = New System.Drawing.Size(188, 22)
        Me.cmDeclutter.Text = "De-Clutter"
        '
        'cmMainShowToolbar
        '
        Me.cmMainShowToolbar.Name = "cmMainShowToolbar"
        Me.cmMainShowToolbar.Size = New System.Drawing.Size(188, 22)
        Me.cmMainShowToolbar.Text = "Show Toolbar"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(185, 6)
        '
        'cmCopyMain
        '
        Me.cmCopyMain.Image = Me.tsCopy1.Image
        Me.cmCopyMain.ImageTransparentColor = System.Drawing.Color.Fuchsia
        Me.cmCopyMain.Name = "cmCopyMain"
        Me.cmCopyMain.Size = New System.Drawing.Size(188, 22)
        Me.cmCopyMain.Text = "Copy Main Graph"
        '
        'cmMainClear
        '
        Me.cmMainClear.Image = Me.tsCopy1.Image
        Me.cmMainClear.ImageTransparentColor = System.Drawing.Color.Fuchsia
        Me.cmMainClear.Name = "cmMainClear"
        Me.cmMainClear.Size = New System.Drawing.Size(188, 22)
        Me.cmMainClear.Text = "Clear Data"
        '
        'cmStatsSep
        '
        Me.cmStatsSep.Name = "cmStatsSep"
        Me.cmStatsSep.Size = New System.Drawing.Size(185, 6)
        '
        'cmMainStats
        '
        Me.cmMainStats.Image = Me.tsCopy1.Image
        Me.cmMainStats.ImageTransparentColor = System.Drawing.Color.Fuchsia
        Me.cmMainStats.Name = "cmMainStats"
        Me.cmMainStats.Size = New System.Drawing.Size(188, 22)
        Me.cmMainStats.Text = "Show FDist Panel"
        '
        'cmCopyFDist
        '
        Me.cmCopyFDist.Image = Me.tsCopy1.Image
        Me.cmCopyFDist.ImageTransparentColor = System.Drawing.Color.Fuchsia
        Me.cmCopyFDist.Name = "cmCopyFDist"
        Me.cmCopyFDist.Size = New System.Drawing.Size(188, 22)
        Me.cmCopyFDist.Text = "Copy FDist Graph"
        '
        'cmMainStatsClear
        '
        Me.cmMainStatsClear.Image = Me.tsCopy1.Image
        Me.cmMainStatsClear.ImageTransparentColor = System.Drawing.Color.Fuchsia
        Me.cmMainStatsClear.Name = "cmMainStatsClear"
        Me.cmMainStatsClear.Size = New System.Drawing.Size(188, 22)
        Me.cmMainStatsClear.Text = "Clear FDist"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(185, 6)
        '
        'cmDebugPanel
        '
        Me.cmDebugPanel.Image = Me.tsCopy1.Image
        Me.cmDebugPanel.ImageTransparentColor = System.Drawing.Color.Fuchsia
        Me.cmDebugPanel.Name = "cmDebugPanel"
        Me.cmDebugPanel.Size = New System.Drawing.Size(188, 22)
        Me.cmDebugPanel.Text = "Show Debug Panel"
        '
        'cmMainDefaultStyle
        '
        Me.cmMainDefaultStyle.Image = Me.tsCopy1.Image
        Me.cmMainDefaultStyle.ImageTransparentColor = System.Drawing.Color.Fuchsia
        Me.cmMainDefaultStyle.Name = "cmMainDefaultStyle"
        Me.cmMainDefaultStyle.Size = New System.Drawing.Size(188, 22)
        Me.cmMainDefaultStyle.Text = "Restore Default Style"
        '
        'cmMainAbout
        '
        Me.cmMainAbout.Image = Me.tsCopy1.Image
        Me.cmMainAbout.ImageTransparentColor = System.Drawing.Color.Fuchsia
        Me.cmMainAbout.Name = "cmMainAbout"
        Me.cmMainAbout.Size = New System.Drawing.Size(188, 22)
        Me.cmMainAbout.Text = "About Control..."
        '
        '_tscMain
        '
        '
        '_tscMain.ContentPanel
        '
        Me._tscMain.ContentPanel.Controls.Add(Me._scGraphAndDebug)
        Me._tscMain.ContentPanel.Size = New System.Drawing.Size(832, 338)
        Me._tscMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me._tscMain.Location = New System.Drawing.Point(0, 0)
        Me._tscMain.Name = "_tscMain"
        Me._tscMain.Size = New System.Drawing.Size(832, 363)
        Me._tscMain.TabIndex = 26
        Me._tscMain.Text = "ToolStripContainer1"
        '
        '_tscMain.TopToolStripPanel
        '
        Me._tscMain.TopToolStripPanel.Controls.Add(Me.Field_Toolbar)
        '
        '_scGraphAndDebug
        '
        Me._scGraphAndDebug.BackColor = System.Drawing.Color.Bisque
        Me._scGraphAndDebug.Dock = System.Windows.Forms.DockStyle.Fill
        Me._scGraphAndDebug.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me._scGraphAndDebug.Location = New System.Drawing.Point(0, 0)
        Me._scGraphAndDebug.Name = "_scGraphAndDebug"
        '
        '_scGraphAndDebug.Panel1
        '
        Me._scGraphAndDebug.Panel1.Controls.Add(Me._scGraphAndStatistics)
        Me._scGraphAndDebug.Panel1.RightToLeft = System.Windows.Forms.RightToLeft.No
        '
        '_scGraphAndDebug.Panel2
        '
        Me._scGraphAndDebug.Panel2.Controls.Add(Me.TabControl1)
        Me._scGraphAndDebug.Panel2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._scGraphAndDebug.Size = New System.Drawing.Size(832, 338)
        Me._scGraphAndDebug.SplitterDistance = 499
        Me._scGraphAndDebug.TabIndex = 29
        '
        '_scGraphAndStatistics
        '
        Me._scGraphAndStatistics.BackColor = System.Drawing.Color.Transparent
        Me._scGraphAndStatistics.Dock = System.Windows.Forms.DockStyle.Fill
        Me._scGraphAndStatistics.Location = New System.Drawing.Point(0, 0)
        Me._scGraphAndStatistics.Name = "_scGraphAndStatistics"
        '
        '_scGraphAndStatistics.Panel1
        '
        Me._scGraphAndStatistics.Panel1.Controls.Add(Me.Field_MainPanelDB)
        Me._scGraphAndStatistics.Panel1.RightToLeft = System.Windows.Forms.RightToLeft.No
        '
        '_scGraphAndStatistics.Panel2
        '
        Me._scGraphAndStatistics.Panel2.Controls.Add(Me.Field_StatisticsPanelDB)
        Me._scGraphAndStatistics.Panel2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._scGraphAndStatistics.Size = New System.Drawing.Size(499, 338)
        Me._scGraphAndStatistics.SplitterDistance = 307
        Me._scGraphAndStatistics.TabIndex = 30
        '
        'Field_MainPanelDB
        '
        Me.Field_MainPanelDB.BackColor = System.Drawing.Color.Transparent
        Me.Field_MainPanelDB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Field_MainPanelDB.Location = New System.Drawing.Point(0, 0)
        Me.Field_MainPanelDB.Name = "Field_MainPanelDB"
        Me.Field_MainPanelDB.Size = New System.Drawing.Size(307, 338)
        Me.Field_MainPanelDB.TabIndex = 29
        '
        'Field_StatisticsPanelDB
        '
        Me.Field_StatisticsPanelDB.BackColor = System.Drawing.Color.Transparent
        Me.Field_StatisticsPanelDB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Field_StatisticsPanelDB.Location = New System.Drawing.Point(0, 0)
        Me.Field_StatisticsPanelDB.Name = "Field_StatisticsPanelDB"
        Me.Field_StatisticsPanelDB.Size = New System.Drawing.Size(188, 338)
        Me.Field_StatisticsPanelDB.TabIndex = 0
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Location = New System.Drawing.Point(3, 8)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(323, 327)
        Me.TabControl1.TabIndex = 2
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.field_debug_datestamps)
        Me.TabPage1.Controls.Add(Me.Field_Debug)
        Me.TabPage1.Controls.Add(Me.field_debug_fdist)
        Me.TabPage1.Controls.Add(Me.field_debug_data)
        Me.TabPage1.Controls.Add(Me.field_debug_copy)
        Me.TabPage1.Controls.Add(Me.field_debug_disable)
        Me.TabPage1.Controls.Add(Me.field_debug_update)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(315, 301)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Debug"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'field_debug_datestamps
        '
        Me.field_debug_datestamps.AutoSize = True
        Me.field_debug_datestamps.Location = New System.Drawing.Point(6, 24)
        Me.field_debug_datestamps.Name = "field_debug_datestamps"
        Me.field_debug_datestamps.Size = New System.Drawing.Size(82, 17)
        Me.field_debug_datestamps.TabIndex = 7
        Me.field_debug_datestamps.Text = "Datestamps"
        Me.field_debug_datestamps.UseVisualStyleBackColor = True
        '
        'Field_Debug
        '
        Me.Field_Debug.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Field_Debug.BackColor = System.Drawing.SystemColors.Control
        Me.Field_Debug.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Field_Debug.Location = New System.Drawing.Point(6, 47)
        Me.Field_Debug.Name = "Field_Debug"
        Me.Field_Debug.ReadOnly = True
        Me.Field_Debug.Size = New System.Drawing.Size(303, 248)
        Me.Field_Debug.TabIndex = 6
        Me.Field_Debug.Text = ""
        Me.Field_Debug.WordWrap = False
        '
        'field_debug_fdist
        '
        Me.field_debug_fdist.AutoSize = True
        Me.field_debug_fdist.Checked = True
        Me.field_debug_fdist.Location = New System.Drawing.Point(191, 5)
        Me.field_debug_fdist.Name = "field_debug_fdist"
        Me.field_debug_fdist.Size = New System.Drawing.Size(49, 17)
        Me.field_debug_fdist.TabIndex = 5
        Me.field_debug_fdist.TabStop = True
        Me.field_debug_fdist.Text = "FDist"
        Me.field_debug_fdist.UseVisualStyleBackColor = True
        '
        'field_debug_data
        '
        Me.field_debug_data.AutoSize = True
        Me.field_debug_data.Location = New System.Drawing.Point(137, 5)
        Me.field_debug_data.Name = "field_debug_data"
        Me.field_debug_data.Size = New System.Drawing.Size(48, 17)
        Me.field_debug_data.TabIndex = 4
        Me.field_debug_data.Text = "Data"
        Me.field_debug_data.UseVisualStyleBackColor = True
        '
        'field_debug_copy
        '
        Me.field_debug_copy.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.field_debug_copy.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.field_debug_copy.Location = New System.Drawing.Point(258, 3)
        Me.field_debug_copy.Name = "field_debug_copy"
        Me.field_debug_copy.Size = New System.Drawing.Size(51, 20)
        Me.field_debug_copy.TabIndex = 3
        Me.field_debug_copy.Text = "Copy"
        Me.field_debug_copy.UseVisualStyleBackColor = True
        '
        'field_debug_disable
        '
        Me.field_debug_disable.AutoSize = True
        Me.field_debug_disable.Location = New System.Drawing.Point(70, 6)
        Me.field_debug_disable.Name = "field_debug_disable"
        Me.field_debug_disable.Size = New System.Drawing.Size(61, 17)
        Me.field_debug_disable.TabIndex = 2
        Me.field_debug_disable.Text = "Disable"
        Me.field_debug_disable.UseVisualStyleBackColor = True
        '
        'field_debug_update
        '
        Me.field_debug_update.AutoSize = True
        Me.field_debug_update.Checked = True
        Me.field_debug_update.CheckState = System.Windows.Forms.CheckState.Checked
        Me.field_debug_update.Location = New System.Drawing.Point(6, 6)
        Me.field_debug_update.Name = "field_debug_update"
        Me.field_debug_update.Size = New System.Drawing.Size(58, 17)
        Me.field_debug_update.TabIndex = 1
        Me.field_debug_update.Text = "Debug"
        Me.field_debug_update.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.field_debug_FPS)
        Me.TabPage2.Controls.Add(Me.field_debug_texttrackers)
        Me.TabPage2.Controls.Add(Me.GroupBox2)
        Me.TabPage2.Controls.Add(Me.GroupBox1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(315, 301)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Interface"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'field_debug_FPS
        '
        Me.field_debug_FPS.AutoSize = True
        Me.field_debug_FPS.Location = New System.Drawing.Point(91, 6)
        Me.field_debug_FPS.Name = "field_debug_FPS"
        Me.field_debug_FPS.Size = New System.Drawing.Size(76, 17)
        Me.field_debug_FPS.TabIndex = 3
        Me.field_debug_FPS.Text = "Show FPS"
        Me.field_debug_FPS.UseVisualStyleBackColor = True
        '
        'field_debug_texttrackers
        '
        Me.field_debug_texttrackers.AutoSize = True
        Me.field_debug_texttrackers.Location = New System.Drawing.Point(6, 6)
        Me.field_debug_texttrackers.Name = "field_debug_texttrackers"
        Me.field_debug_texttrackers.Size = New System.Drawing.Size(79, 17)
        Me.field_debug_texttrackers.TabIndex = 2
        Me.field_debug_texttrackers.Text = "Boundaries"
        Me.field_debug_texttrackers.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.field_yaxis_gutter_tbox)
        Me.GroupBox2.Controls.Add(Me.field_yaxis_gutter_reset)
        Me.GroupBox2.Controls.Add(Me.field_yaxis_gutter_tbar)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Location = New System.Drawing.Point(6, 46)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(303, 54)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Y-Axis"
        '
        'field_yaxis_gutter_tbox
        '
        Me.field_yaxis_gutter_tbox.Location = New System.Drawing.Point(56, 19)
        Me.field_yaxis_gutter_tbox.Name = "field_yaxis_gutter_tbox"
        Me.field_yaxis_gutter_tbox.Size = New System.Drawing.Size(70, 20)
        Me.field_yaxis_gutter_tbox.TabIndex = 4
        Me.field_yaxis_gutter_tbox.Text = "0.000"
        Me.field_yaxis_gutter_tbox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'field_yaxis_gutter_reset
        '
        Me.field_yaxis_gutter_reset.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.field_yaxis_gutter_reset.Location = New System.Drawing.Point(250, 19)
        Me.field_yaxis_gutter_reset.Name = "field_yaxis_gutter_reset"
        Me.field_yaxis_gutter_reset.Size = New System.Drawing.Size(47, 20)
        Me.field_yaxis_gutter_reset.TabIndex = 6
        Me.field_yaxis_gutter_reset.Text = "Reset"
        Me.field_yaxis_gutter_reset.UseVisualStyleBackColor = True
        '
        'field_yaxis_gutter_tbar
        '
        Me.field_yaxis_gutter_tbar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.field_yaxis_gutter_tbar.AutoSize = False
        Me.field_yaxis_gutter_tbar.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.field_yaxis_gutter_tbar.Location = New System.Drawing.Point(132, 19)
        Me.field_yaxis_gutter_tbar.Name = "field_yaxis_gutter_tbar"
        Me.field_yaxis_gutter_tbar.Size = New System.Drawing.Size(112, 20)
        Me.field_yaxis_gutter_tbar.TabIndex = 5
        Me.field_yaxis_gutter_tbar.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 22)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(44, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Gutter%"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.field_fact_info)
        Me.GroupBox1.Controls.Add(Me.field_yaxis_c_reset)
        Me.GroupBox1.Controls.Add(Me.field_yaxis_mx_reset)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.field_yaxis_mx_tbox)
        Me.GroupBox1.Controls.Add(Me.field_yaxis_c_tbar)
        Me.GroupBox1.Controls.Add(Me.field_yaxis_mx_tbar)
        Me.GroupBox1.Controls.Add(Me.field_yaxis_c_tbox)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 106)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(303, 189)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Y-Axis Scaling Factor"
        '
        'field_fact_info
        '
        Me.field_fact_info.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.field_fact_info.BackColor = System.Drawing.Color.Transparent
        Me.field_fact_info.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.field_fact_info.ForeColor = System.Drawing.Color.MidnightBlue
        Me.field_fact_info.Location = New System.Drawing.Point(6, 81)
        Me.field_fact_info.Name = "field_fact_info"
        Me.field_fact_info.Size = New System.Drawing.Size(294, 101)
        Me.field_fact_info.TabIndex = 8
        Me.field_fact_info.Text = "MX"
        '
        'field_yaxis_c_reset
        '
        Me.field_yaxis_c_reset.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.field_yaxis_c_reset.Location = New System.Drawing.Point(250, 50)
        Me.field_yaxis_c_reset.Name = "field_yaxis_c_reset"
        Me.field_yaxis_c_reset.Size = New System.Drawing.Size(47, 20)
        Me.field_yaxis_c_reset.TabIndex = 7
        Me.field_yaxis_c_reset.Text = "Reset"
        Me.field_yaxis_c_reset.UseVisualStyleBackColor = True
        '
        'field_yaxis_mx_reset
        '
        Me.field_yaxis_mx_reset.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.field_yaxis_mx_reset.Location = New System.Drawing.Point(250, 24)
        Me.field_yaxis_mx_reset.Name = "field_yaxis_mx_reset"
        Me.field_yaxis_mx_reset.Size = New System.Drawing.Size(47, 20)
        Me.field_yaxis_mx_reset.TabIndex = 3
        Me.field_yaxis_mx_reset.Text = "Reset"
        Me.field_yaxis_mx_reset.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 27)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(23, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "MX"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 53)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(14, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "C"
        '
        'field_yaxis_mx_tbox
        '
        Me.field_yaxis_mx_tbox.Location = New System.Drawing.Point(56, 24)
        Me.field_yaxis_mx_tbox.Name = "field_yaxis_mx_tbox"
        Me.field_yaxis_mx_tbox.Size = New System.Drawing.Size(70, 20)
        Me.field_yaxis_mx_tbox.TabIndex = 1
        Me.field_yaxis_mx_tbox.Text = "0.000"
        Me.field_yaxis_mx_tbox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'field_yaxis_c_tbar
        '
        Me.field_yaxis_c_tbar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.field_yaxis_c_tbar.AutoSize = False
        Me.field_yaxis_c_tbar.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.field_yaxis_c_tbar.Location = New System.Drawing.Point(132, 50)
        Me.field_yaxis_c_tbar.Name = "field_yaxis_c_tbar"
        Me.field_yaxis_c_tbar.Size = New System.Drawing.Size(112, 20)
        Me.field_yaxis_c_tbar.TabIndex = 6
        Me.field_yaxis_c_tbar.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'field_yaxis_mx_tbar
        '
        Me.field_yaxis_mx_tbar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.field_yaxis_mx_tbar.AutoSize = False
        Me.field_yaxis_mx_tbar.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.field_yaxis_mx_tbar.Location = New System.Drawing.Point(132, 24)
        Me.field_yaxis_mx_tbar.Name = "field_yaxis_mx_tbar"
        Me.field_yaxis_mx_tbar.Size = New System.Drawing.Size(112, 20)
        Me.field_yaxis_mx_tbar.TabIndex = 2
        Me.field_yaxis_mx_tbar.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'field_yaxis_c_tbox
        '
        Me.field_yaxis_c_tbox.Location = New System.Drawing.Point(56, 50)
        Me.field_yaxis_c_tbox.Name = "field_yaxis_c_tbox"
        Me.field_yaxis_c_tbox.Size = New System.Drawing.Size(70, 20)
        Me.field_yaxis_c_tbox.TabIndex = 5
        Me.field_yaxis_c_tbox.Text = "0.000"
        Me.field_yaxis_c_tbox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.field_propertygrid)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(315, 301)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Properties"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'field_propertygrid
        '
        Me.field_propertygrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.field_propertygrid.Location = New System.Drawing.Point(3, 3)
        Me.field_propertygrid.Name = "field_propertygrid"
        Me.field_propertygrid.Size = New System.Drawing.Size(309, 295)
        Me.field_propertygrid.TabIndex = 0
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.debugMainRI_Y)
        Me.TabPage5.Controls.Add(Me.debugMainRI_X)
        Me.TabPage5.Controls.Add(Me.Field_DebugMainRenderInfo)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(315, 301)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "MainRI"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'debugMainRI_Y
        '
        Me.debugMainRI_Y.AutoSize = True
        Me.debugMainRI_Y.Checked = True
        Me.debugMainRI_Y.Location = New System.Drawing.Point(66, 6)
        Me.debugMainRI_Y.Name = "debugMainRI_Y"
        Me.debugMainRI_Y.Size = New System.Drawing.Size(54, 17)
        Me.debugMainRI_Y.TabIndex = 10
        Me.debugMainRI_Y.TabStop = True
        Me.debugMainRI_Y.Text = "Y-Axis"
        Me.debugMainRI_Y.UseVisualStyleBackColor = True
        '
        'debugMainRI_X
        '
        Me.debugMainRI_X.AutoSize = True
        Me.debugMainRI_X.Location = New System.Drawing.Point(6, 6)
        Me.debugMainRI_X.Name = "debugMainRI_X"
        Me.debugMainRI_X.Size = New System.Drawing.Size(54, 17)
        Me.debugMainRI_X.TabIndex = 9
        Me.debugMainRI_X.Text = "X-Axis"
        Me.debugMainRI_X.UseVisualStyleBackColor = True
        '
        'Field_DebugMainRenderInfo
        '
        Me.Field_DebugMainRenderInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Field_DebugMainRenderInfo.BackColor = System.Drawing.SystemColors.Control
        Me.Field_DebugMainRenderInfo.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Field_DebugMainRenderInfo.Location = New System.Drawing.Point(3, 29)
        Me.Field_DebugMainRenderInfo.Name = "Field_DebugMainRenderInfo"
        Me.Field_DebugMainRenderInfo.ReadOnly = True
        Me.Field_DebugMainRenderInfo.Size = New System.Drawing.Size(309, 269)
        Me.Field_DebugMainRenderInfo.TabIndex = 8
        Me.Field_DebugMainRenderInfo.Text = ""
        Me.Field_DebugMainRenderInfo.WordWrap = False
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.debugStatsRI_Y)
        Me.TabPage4.Controls.Add(Me.debugStatsRI_X)
        Me.TabPage4.Controls.Add(Me.Field_DebugStatsRenderInfo)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(315, 301)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "StatsRI"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'debugStatsRI_Y
        '
        Me.debugStatsRI_Y.AutoSize = True
        Me.debugStatsRI_Y.Checked = True
        Me.debugStatsRI_Y.Location = New System.Drawing.Point(66, 6)
        Me.debugStatsRI_Y.Name = "debugStatsRI_Y"
        Me.debugStatsRI_Y.Size = New System.Drawing.Size(54, 17)
        Me.debugStatsRI_Y.TabIndex = 12
        Me.debugStatsRI_Y.TabStop = True
        Me.debugStatsRI_Y.Text = "Y-Axis"
        Me.debugStatsRI_Y.UseVisualStyleBackColor = True
        '
        'debugStatsRI_X
        '
        Me.debugStatsRI_X.AutoSize = True
        Me.debugStatsRI_X.Location = New System.Drawing.Point(6, 6)
        Me.debugStatsRI_X.Name = "debugStatsRI_X"
        Me.debugStatsRI_X.Size = New System.Drawing.Size(54, 17)
        Me.debugStatsRI_X.TabIndex = 11
        Me.debugStatsRI_X.Text = "X-Axis"
        Me.debugStatsRI_X.UseVisualStyleBackColor = True
        '
        'Field_DebugStatsRenderInfo
        '
        Me.Field_DebugStatsRenderInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Field_DebugStatsRenderInfo.BackColor = System.Drawing.SystemColors.Control
        Me.Field_DebugStatsRenderInfo.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Field_DebugStatsRenderInfo.Location = New System.Drawing.Point(3, 29)
        Me.Field_DebugStatsRenderInfo.Name = "Field_DebugStatsRenderInfo"
        Me.Field_DebugStatsRenderInfo.ReadOnly = True
        Me.Field_DebugStatsRenderInfo.Size = New System.Drawing.Size(309, 269)
        Me.Field_DebugStatsRenderInfo.TabIndex = 7
        Me.Field_DebugStatsRenderInfo.Text = ""
        Me.Field_DebugStatsRenderInfo.WordWrap = False
        '
        'Field_Toolbar
        '
        Me.Field_Toolbar.Dock = System.Windows.Forms.DockStyle.None
        Me.Field_Toolbar.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.Field_Toolbar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsHide, Me.tsMaximise, Me.ToolStripSeparator9, Me.tsCopy1, Me.ToolStripSeparator6, Me.tsDebugDisable, Me.tsMainClear, Me.ToolStripSeparator2, Me.tsCopy2, Me.tsMainStats, Me.tsMainStatsClear, Me.ToolStripSeparator13, Me.ToolStripLabel1, Me.tsMainSeries, Me.tsMainGraphType, Me.tsMainErrorBars, Me.ToolStripSeparator12, Me.tsMainInfoPanel, Me.tsMainUserLabels, Me.tsMainXAxisAutorange, Me.tsMainYAxisAutorange, Me.tsMainXAxisOrigin, Me.tsMainYAxisOrigin, Me.tsMainYAxisLogScale, Me.tsMainDefaultStyle, Me.ToolStripSeparator10, Me.tsDebugSimulation, Me.tsDebugPanel, Me.tsDebugTextBoundaries, Me.tsMainAbout})
        Me.Field_Toolbar.Location = New System.Drawing.Point(3, 0)
        Me.Field_Toolbar.Name = "Field_Toolbar"
        Me.Field_Toolbar.Size = New System.Drawing.Size(690, 25)
        Me.Field_Toolbar.TabIndex = 0
        '
        'tsHide
        '
        Me.tsHide.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsHide.Image = Me.tsCopy1.Image
        Me.tsHide.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsHide.Name = "tsHide"
        Me.tsHide.Size = New System.Drawing.Size(23, 22)
        Me.tsHide.Text = "Hide Toolbar"
        '
        'tsMaximise
        '
        Me.tsMaximise.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsMaximise.Image = Me.tsCopy1.Image
        Me.tsMaximise.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsMaximise.Name = "tsMaximise"
        Me.tsMaximise.Size = New System.Drawing.Size(23, 22)
        Me.tsMaximise.Text = "Maximise"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(6, 25)
        '
        'tsCopy1
        '
        Me.tsCopy1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsCopy1.Image = CType(resources.GetObject("tsCopy1.Image"), System.Drawing.Image)
        Me.tsCopy1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsCopy1.Name = "tsCopy1"
        Me.tsCopy1.Size = New System.Drawing.Size(23, 22)
        Me.tsCopy1.Text = "&Copy"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 25)
        '
        'tsDebugDisable
        '
        Me.tsDebugDisable.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsDebugDisable.Image = Me.tsCopy1.Image
        Me.tsDebugDisable.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsDebugDisable.Name = "tsDebugDisable"
        Me.tsDebugDisable.Size = New System.Drawing.Size(23, 22)
        Me.tsDebugDisable.Text = "Pause"
        '
        'tsMainClear
        '
        Me.tsMainClear.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsMainClear.Image = Me.tsCopy1.Image
        Me.tsMainClear.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsMainClear.Name = "tsMainClear"
        Me.tsMainClear.Size = New System.Drawing.Size(23, 22)
        Me.tsMainClear.Text = "Clear"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'tsCopy2
        '
        Me.tsCopy2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsCopy2.Image = CType(resources.GetObject("tsCopy2.Image"), System.Drawing.Image)
        Me.tsCopy2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsCopy2.Name = "tsCopy2"
        Me.tsCopy2.Size = New System.Drawing.Size(23, 22)
        Me.tsCopy2.Text = "&Copy"
        '
        'tsMainStats
        '
        Me.tsMainStats.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsMainStats.Image = Me.tsCopy1.Image
        Me.tsMainStats.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsMainStats.Name = "tsMainStats"
        Me.tsMainStats.Size = New System.Drawing.Size(23, 22)
        Me.tsMainStats.Text = "ToolStripButton1"
        '
        'tsMainStatsClear
        '
        Me.tsMainStatsClear.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsMainStatsClear.Image = Me.tsCopy1.Image
        Me.tsMainStatsClear.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsMainStatsClear.Name = "tsMainStatsClear"
        Me.tsMainStatsClear.Size = New System.Drawing.Size(23, 22)
        Me.tsMainStatsClear.Text = "ToolStripButton1"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(45, 22)
        Me.ToolStripLabel1.Text = "Series:"
        '
        'tsMainSeries
        '
        Me.tsMainSeries.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsMainSeries.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Series1ToolStripMenuItem, Me.Series2ToolStripMenuItem})
        Me.tsMainSeries.Image = Me.tsCopy1.Image
        Me.tsMainSeries.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsMainSeries.Name = "tsMainSeries"
        Me.tsMainSeries.Size = New System.Drawing.Size(49, 22)
        Me.tsMainSeries.Text = "Mean"
        Me.tsMainSeries.ToolTipText = "Active Data Series"
        '
        'Series1ToolStripMenuItem
        '
        Me.Series1ToolStripMenuItem.Name = "Series1ToolStripMenuItem"
        Me.Series1ToolStripMenuItem.Size = New System.Drawing.Size(156, 22)
        Me.Series1ToolStripMenuItem.Text = "Series 1: Mean"
        '
        'Series2ToolStripMenuItem
        '
        Me.Series2ToolStripMenuItem.Name = "Series2ToolStripMenuItem"
        Me.Series2ToolStripMenuItem.Size = New System.Drawing.Size(156, 22)
        Me.Series2ToolStripMenuItem.Text = "Series 2: New"
        '
        'tsMainGraphType
        '
        Me.tsMainGraphType.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GraphTypesToolStripMenuItem})
        Me.tsMainGraphType.Image = Me.tsCopy1.Image
        Me.tsMainGraphType.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsMainGraphType.Name = "tsMainGraphType"
        Me.tsMainGraphType.Size = New System.Drawing.Size(74, 22)
        Me.tsMainGraphType.Text = "Column"
        '
        'GraphTypesToolStripMenuItem
        '
        Me.GraphTypesToolStripMenuItem.Name = "GraphTypesToolStripMenuItem"
        Me.GraphTypesToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.GraphTypesToolStripMenuItem.Text = "Graph Types"
        '
        'tsMainErrorBars
        '
        Me.tsMainErrorBars.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsMainErrorBars.Image = Me.tsCopy1.Image
        Me.tsMainErrorBars.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsMainErrorBars.Name = "tsMainErrorBars"
        Me.tsMainErrorBars.Size = New System.Drawing.Size(23, 22)
        Me.tsMainErrorBars.Text = "%"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(6, 25)
        '
        'tsMainInfoPanel
        '
        Me.tsMainInfoPanel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsMainInfoPanel.Image = Me.tsCopy1.Image
        Me.tsMainInfoPanel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsMainInfoPanel.Name = "tsMainInfoPanel"
        Me.tsMainInfoPanel.Size = New System.Drawing.Size(23, 22)
        Me.tsMainInfoPanel.Text = "Show Info Panel"
        '
        'tsMainUserLabels
        '
        Me.tsMainUserLabels.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsMainUserLabels.Image = Me.tsCopy1.Image
        Me.tsMainUserLabels.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsMainUserLabels.Name = "tsMainUserLabels"
        Me.tsMainUserLabels.Size = New System.Drawing.Size(23, 22)
        Me.tsMainUserLabels.Text = "Y-Axis User Labels"
        '
        'tsMainXAxisAutorange
        '
        Me.tsMainXAxisAutorange.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsMainXAxisAutorange.Image = Me.tsCopy1.Image
        Me.tsMainXAxisAutorange.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsMainXAxisAutorange.Name = "tsMainXAxisAutorange"
        Me.tsMainXAxisAutorange.Size = New System.Drawing.Size(23, 22)
        Me.tsMainXAxisAutorange.Text = "X-Axis Autorange"
        '
        'tsMainYAxisAutorange
        '
        Me.tsMainYAxisAutorange.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsMainYAxisAutorange.Image = Me.tsCopy1.Image
        Me.tsMainYAxisAutorange.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsMainYAxisAutorange.Name = "tsMainYAxisAutorange"
        Me.tsMainYAxisAutorange.Size = New System.Drawing.Size(23, 22)
        Me.tsMainYAxisAutorange.Text = "Y-Axis Autorange"
        '
        'tsMainXAxisOrigin
        '
        Me.tsMainXAxisOrigin.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsMainXAxisOrigin.Image = Me.tsCopy1.Image
        Me.tsMainXAxisOrigin.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsMainXAxisOrigin.Name = "tsMainXAxisOrigin"
        Me.tsMainXAxisOrigin.Size = New System.Drawing.Size(23, 22)
        Me.tsMainXAxisOrigin.Text = "X-Axis Show Origin"
        '
        'tsMainYAxisOrigin
        '
        Me.tsMainYAxisOrigin.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsMainYAxisOrigin.Image = Me.tsCopy1.Image
        Me.tsMainYAxisOrigin.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsMainYAxisOrigin.Name = "tsMainYAxisOrigin"
        Me.tsMainYAxisOrigin.Size = New System.Drawing.Size(23, 22)
        Me.tsMainYAxisOrigin.Text = "Y-Axis Show Origin"
        '
        'tsMainYAxisLogScale
        '
        Me.tsMainYAxisLogScale.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsMainYAxisLogScale.Image = Me.tsCopy1.Image
        Me.tsMainYAxisLogScale.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsMainYAxisLogScale.Name = "tsMainYAxisLogScale"
        Me.tsMainYAxisLogScale.Size = New System.Drawing.Size(23, 22)
        Me.tsMainYAxisLogScale.Text = "Y-Axis Log Scale"
        '
        'tsMainDefaultStyle
        '
        Me.tsMainDefaultStyle.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsMainDefaultStyle.Image = Me.tsCopy1.Image
        Me.tsMainDefaultStyle.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsMainDefaultStyle.Name = "tsMainDefaultStyle"
        Me.tsMainDefaultStyle.Size = New System.Drawing.Size(23, 22)
        Me.tsMainDefaultStyle.Text = "Restore Default Style Settings"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(6, 25)
        '
        'tsDebugSimulation
        '
        Me.tsDebugSimulation.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsDebugSimulation.Image = Me.tsCopy1.Image
        Me.tsDebugSimulation.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsDebugSimulation.Name = "tsDebugSimulation"
        Me.tsDebugSimulation.Size = New System.Drawing.Size(23, 22)
        Me.tsDebugSimulation.Text = "Run Simulation"
        '
        'tsDebugPanel
        '
        Me.tsDebugPanel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsDebugPanel.Image = Me.tsCopy1.Image
        Me.tsDebugPanel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsDebugPanel.Name = "tsDebugPanel"
        Me.tsDebugPanel.Size = New System.Drawing.Size(23, 22)
        Me.tsDebugPanel.Text = "Toggle Debug Side Panel"
        '
        'tsDebugTextBoundaries
        '
        Me.tsDebugTextBoundaries.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsDebugTextBoundaries.Image = Me.tsCopy1.Image
        Me.tsDebugTextBoundaries.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsDebugTextBoundaries.Name = "tsDebugTextBoundaries"
        Me.tsDebugTextBoundaries.Size = New System.Drawing.Size(23, 22)
        Me.tsDebugTextBoundaries.Text = "Toggle Debug Side Panel"
        '
        'tsMainAbout
        '
        Me.tsMainAbout.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsMainAbout.Image = CType(resources.GetObject("tsMainAbout.Image"), System.Drawing.Image)
        Me.tsMainAbout.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsMainAbout.Name = "tsMainAbout"
        Me.tsMainAbout.Size = New System.Drawing.Size(23, 22)
        Me.tsMainAbout.Text = "He&lp"
        '
        'TimerSimulation
        '
        Me.TimerSimulation.Interval = 50
        '
        'controlGraph
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gainsboro
        Me.Controls.Add(Me._tscMain)
        Me.DoubleBuffered = True
        Me.Name = "controlGraph"
        Me.Size = New System.Drawing.Size(832, 363)
        Me.menu_context.ResumeLayout(False)
        Me._tscMain.ContentPanel.ResumeLayout(False)
        Me._tscMain.TopToolStripPanel.ResumeLayout(False)
        Me._tscMain.TopToolStripPanel.PerformLayout()
        Me._tscMain.ResumeLayout(False)
        Me._tscMain.PerformLayout()
        Me._scGraphAndDebug.Panel1.ResumeLayout(False)
        Me._scGraphAndDebug.Panel2.ResumeLayout(False)
        Me._scGraphAndDebug.ResumeLayout(False)
        Me._scGraphAndStatistics.Panel1.ResumeLayout(False)
        Me._scGraphAndStatistics.Panel2.ResumeLayout(False)
        Me._scGraphAndStatistics.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.field_yaxis_gutter_tbar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.field_yaxis_c_tbar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.field_yaxis_mx_tbar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.Field_Toolbar.ResumeLayout(False)
        Me.Field_Toolbar.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
