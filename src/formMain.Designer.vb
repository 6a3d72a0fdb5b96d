<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class formMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(formMain))
        Me.imageLEDS = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.statusConnectionTitle = New System.Windows.Forms.ToolStripStatusLabel()
        Me.statusConnectionInfo = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel7 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.statusStreamTitle = New System.Windows.Forms.ToolStripStatusLabel()
        Me.statusStreamInfo = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.statusLogTitle = New System.Windows.Forms.ToolStripStatusLabel()
        Me.statusLogInfo = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsQuit = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsConnect = New System.Windows.Forms.ToolStripButton()
        Me.tsDisconnect = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsLogStart = New System.Windows.Forms.ToolStripButton()
        Me.tsLogStop = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsPacket = New System.Windows.Forms.ToolStripButton()
        Me.tsClearGraphs = New System.Windows.Forms.ToolStripButton()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me._splitMain = New System.Windows.Forms.SplitContainer()
        Me._tabMain = New System.Windows.Forms.TabControl()
        Me.tabActivity = New System.Windows.Forms.TabPage()
        Me.tabBatteryHV = New System.Windows.Forms.TabPage()
        Me.tabTerminal = New System.Windows.Forms.TabPage()
        Me.field_terminal = New System.Windows.Forms.TextBox()
        Me.field_packet = New System.Windows.Forms.PropertyGrid()
        Me.graphActivity = New WinHound.controlGraph()
        Me._splitBatteryHV = New System.Windows.Forms.SplitContainer()
        Me.graphBattery = New WinHound.controlGraph()
        Me.graphHV = New WinHound.controlGraph()
        Me.ToolStripContainer1.BottomToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        CType(Me._splitMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._splitMain.Panel1.SuspendLayout()
        Me._splitMain.Panel2.SuspendLayout()
        Me._splitMain.SuspendLayout()
        Me._tabMain.SuspendLayout()
        Me.tabActivity.SuspendLayout()
        Me.tabBatteryHV.SuspendLayout()
        Me.tabTerminal.SuspendLayout()
        CType(Me._splitBatteryHV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._splitBatteryHV.Panel1.SuspendLayout()
        Me._splitBatteryHV.Panel2.SuspendLayout()
        Me._splitBatteryHV.SuspendLayout()
        Me.SuspendLayout()
        '
        'imageLEDS
        '
        Me.imageLEDS.ImageStream = CType(resources.GetObject("imageLEDS.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imageLEDS.TransparentColor = System.Drawing.Color.Transparent
        Me.imageLEDS.Images.SetKeyName(0, "icon_16_ledblue.bmp")
        Me.imageLEDS.Images.SetKeyName(1, "icon_16_ledgray.bmp")
        Me.imageLEDS.Images.SetKeyName(2, "icon_16_ledgreen.bmp")
        Me.imageLEDS.Images.SetKeyName(3, "icon_16_ledred.bmp")
        Me.imageLEDS.Images.SetKeyName(4, "icon_16_ledyellow.bmp")
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.BottomToolStripPanel
        '
        Me.ToolStripContainer1.BottomToolStripPanel.Controls.Add(Me.StatusStrip1)
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me._splitMain)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(834, 470)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.Size = New System.Drawing.Size(834, 532)
        Me.ToolStripContainer1.TabIndex = 1
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.statusConnectionTitle, Me.statusConnectionInfo, Me.ToolStripStatusLabel7, Me.statusStreamTitle, Me.statusStreamInfo, Me.ToolStripStatusLabel2, Me.statusLogTitle, Me.statusLogInfo})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 0)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(834, 24)
        Me.StatusStrip1.TabIndex = 0
        '
        'statusConnectionTitle
        '
        Me.statusConnectionTitle.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.statusConnectionTitle.Name = "statusConnectionTitle"
        Me.statusConnectionTitle.Size = New System.Drawing.Size(73, 19)
        Me.statusConnectionTitle.Text = "Connection"
        '
        'statusConnectionInfo
        '
        Me.statusConnectionInfo.Name = "statusConnectionInfo"
        Me.statusConnectionInfo.Size = New System.Drawing.Size(73, 19)
        Me.statusConnectionInfo.Text = "COM1 Open"
        '
        'ToolStripStatusLabel7
        '
        Me.ToolStripStatusLabel7.AutoSize = False
        Me.ToolStripStatusLabel7.Name = "ToolStripStatusLabel7"
        Me.ToolStripStatusLabel7.Size = New System.Drawing.Size(20, 19)
        '
        'statusStreamTitle
        '
        Me.statusStreamTitle.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.statusStreamTitle.Name = "statusStreamTitle"
        Me.statusStreamTitle.Size = New System.Drawing.Size(68, 19)
        Me.statusStreamTitle.Text = "RadHound"
        '
        'statusStreamInfo
        '
        Me.statusStreamInfo.Name = "statusStreamInfo"
        Me.statusStreamInfo.Size = New System.Drawing.Size(61, 19)
        Me.statusStreamInfo.Text = "Streaming"
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.AutoSize = False
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(20, 19)
        '
        'statusLogTitle
        '
        Me.statusLogTitle.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.statusLogTitle.Name = "statusLogTitle"
        Me.statusLogTitle.Size = New System.Drawing.Size(31, 19)
        Me.statusLogTitle.Text = "Log"
        '
        'statusLogInfo
        '
        Me.statusLogInfo.Name = "statusLogInfo"
        Me.statusLogInfo.Size = New System.Drawing.Size(108, 19)
        Me.statusLogInfo.Text = "123 record(s) saved"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsQuit, Me.ToolStripSeparator1, Me.tsConnect, Me.tsDisconnect, Me.ToolStripSeparator2, Me.tsLogStart, Me.tsLogStop, Me.ToolStripSeparator3, Me.tsPacket, Me.tsClearGraphs})
        Me.ToolStrip1.Location = New System.Drawing.Point(3, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(420, 38)
        Me.ToolStrip1.TabIndex = 1
        '
        'tsQuit
        '
        Me.tsQuit.AutoSize = False
        Me.tsQuit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsQuit.Image = CType(resources.GetObject("tsQuit.Image"), System.Drawing.Image)
        Me.tsQuit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsQuit.Name = "tsQuit"
        Me.tsQuit.Size = New System.Drawing.Size(50, 35)
        Me.tsQuit.Text = "Quit"
        Me.tsQuit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 38)
        '
        'tsConnect
        '
        Me.tsConnect.AutoSize = False
        Me.tsConnect.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsConnect.Image = CType(resources.GetObject("tsConnect.Image"), System.Drawing.Image)
        Me.tsConnect.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsConnect.Name = "tsConnect"
        Me.tsConnect.Size = New System.Drawing.Size(70, 35)
        Me.tsConnect.Text = "Connect"
        Me.tsConnect.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'tsDisconnect
        '
        Me.tsDisconnect.AutoSize = False
        Me.tsDisconnect.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsDisconnect.Image = CType(resources.GetObject("tsDisconnect.Image"), System.Drawing.Image)
        Me.tsDisconnect.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsDisconnect.Name = "tsDisconnect"
        Me.tsDisconnect.Size = New System.Drawing.Size(70, 35)
        Me.tsDisconnect.Text = "Disconnect"
        Me.tsDisconnect.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 38)
        '
        'tsLogStart
        '
        Me.tsLogStart.AutoSize = False
        Me.tsLogStart.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsLogStart.Image = CType(resources.GetObject("tsLogStart.Image"), System.Drawing.Image)
        Me.tsLogStart.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsLogStart.Name = "tsLogStart"
        Me.tsLogStart.Size = New System.Drawing.Size(50, 35)
        Me.tsLogStart.Text = "Log"
        Me.tsLogStart.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'tsLogStop
        '
        Me.tsLogStop.AutoSize = False
        Me.tsLogStop.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsLogStop.Image = CType(resources.GetObject("tsLogStop.Image"), System.Drawing.Image)
        Me.tsLogStop.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsLogStop.Name = "tsLogStop"
        Me.tsLogStop.Size = New System.Drawing.Size(50, 35)
        Me.tsLogStop.Text = "Stop"
        Me.tsLogStop.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 38)
        '
        'tsPacket
        '
        Me.tsPacket.AutoSize = False
        Me.tsPacket.CheckOnClick = True
        Me.tsPacket.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsPacket.Image = CType(resources.GetObject("tsPacket.Image"), System.Drawing.Image)
        Me.tsPacket.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsPacket.Name = "tsPacket"
        Me.tsPacket.Size = New System.Drawing.Size(50, 35)
        Me.tsPacket.Text = "Packet"
        Me.tsPacket.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'tsClearGraphs
        '
        Me.tsClearGraphs.AutoSize = False
        Me.tsClearGraphs.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsClearGraphs.Image = CType(resources.GetObject("tsClearGraphs.Image"), System.Drawing.Image)
        Me.tsClearGraphs.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsClearGraphs.Name = "tsClearGraphs"
        Me.tsClearGraphs.Size = New System.Drawing.Size(50, 35)
        Me.tsClearGraphs.Text = "Clear"
        Me.tsClearGraphs.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'Timer1
        '
        '
        '_splitMain
        '
        Me._splitMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me._splitMain.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me._splitMain.Location = New System.Drawing.Point(0, 0)
        Me._splitMain.Name = "_splitMain"
        '
        '_splitMain.Panel1
        '
        Me._splitMain.Panel1.Controls.Add(Me._tabMain)
        '
        '_splitMain.Panel2
        '
        Me._splitMain.Panel2.Controls.Add(Me.field_packet)
        Me._splitMain.Size = New System.Drawing.Size(834, 470)
        Me._splitMain.SplitterDistance = 568
        Me._splitMain.TabIndex = 1
        '
        '_tabMain
        '
        Me._tabMain.Controls.Add(Me.tabActivity)
        Me._tabMain.Controls.Add(Me.tabBatteryHV)
        Me._tabMain.Controls.Add(Me.tabTerminal)
        Me._tabMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me._tabMain.Location = New System.Drawing.Point(0, 0)
        Me._tabMain.Name = "_tabMain"
        Me._tabMain.SelectedIndex = 0
        Me._tabMain.Size = New System.Drawing.Size(568, 470)
        Me._tabMain.TabIndex = 1
        '
        'tabActivity
        '
        Me.tabActivity.Controls.Add(Me.graphActivity)
        Me.tabActivity.Location = New System.Drawing.Point(4, 22)
        Me.tabActivity.Name = "tabActivity"
        Me.tabActivity.Padding = New System.Windows.Forms.Padding(3)
        Me.tabActivity.Size = New System.Drawing.Size(560, 444)
        Me.tabActivity.TabIndex = 0
        Me.tabActivity.Text = "Activity"
        Me.tabActivity.UseVisualStyleBackColor = True
        '
        'tabBatteryHV
        '
        Me.tabBatteryHV.Controls.Add(Me._splitBatteryHV)
        Me.tabBatteryHV.Location = New System.Drawing.Point(4, 22)
        Me.tabBatteryHV.Name = "tabBatteryHV"
        Me.tabBatteryHV.Padding = New System.Windows.Forms.Padding(3)
        Me.tabBatteryHV.Size = New System.Drawing.Size(560, 444)
        Me.tabBatteryHV.TabIndex = 2
        Me.tabBatteryHV.Text = "Battery | HV"
        Me.tabBatteryHV.UseVisualStyleBackColor = True
        '
        'tabTerminal
        '
        Me.tabTerminal.Controls.Add(Me.field_terminal)
        Me.tabTerminal.Location = New System.Drawing.Point(4, 22)
        Me.tabTerminal.Name = "tabTerminal"
        Me.tabTerminal.Padding = New System.Windows.Forms.Padding(3)
        Me.tabTerminal.Size = New System.Drawing.Size(560, 444)
        Me.tabTerminal.TabIndex = 1
        Me.tabTerminal.Text = "Terminal"
        Me.tabTerminal.UseVisualStyleBackColor = True
        '
        'field_terminal
        '
        Me.field_terminal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.field_terminal.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.field_terminal.Location = New System.Drawing.Point(3, 3)
        Me.field_terminal.Multiline = True
        Me.field_terminal.Name = "field_terminal"
        Me.field_terminal.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.field_terminal.Size = New System.Drawing.Size(554, 438)
        Me.field_terminal.TabIndex = 0
        Me.field_terminal.WordWrap = False
        '
        'field_packet
        '
        Me.field_packet.Dock = System.Windows.Forms.DockStyle.Fill
        Me.field_packet.Location = New System.Drawing.Point(0, 0)
        Me.field_packet.Name = "field_packet"
        Me.field_packet.Size = New System.Drawing.Size(262, 470)
        Me.field_packet.TabIndex = 0
        '
        'graphActivity
        '
        Me.graphActivity.BackColor = System.Drawing.Color.Gainsboro
        Me.graphActivity.Colour_Scheme = WinHound.enumGraphColourScheme.Custom
        Me.graphActivity.ColourAxisLines = System.Drawing.Color.SteelBlue
        Me.graphActivity.ColourAxisTicks = System.Drawing.Color.SteelBlue
        Me.graphActivity.ColourControlBackColor = System.Drawing.SystemColors.ControlLightLight
        Me.graphActivity.ColourGridLines = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.graphActivity.ColourPassZone = System.Drawing.Color.FromArgb(CType(CType(210, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.graphActivity.ColourPlotAreaBackColor = System.Drawing.Color.LemonChiffon
        Me.graphActivity.ColourTextAxisLabelForeColor = System.Drawing.Color.Black
        Me.graphActivity.ColourTextAxisTitleForeColor = System.Drawing.Color.MidnightBlue
        Me.graphActivity.ColourTextGraphLabelBackground = System.Drawing.Color.Empty
        Me.graphActivity.ColourTextGraphLabelBackgroundAlpha = 0
        Me.graphActivity.ColourTextGraphLegendForeColor = System.Drawing.Color.Black
        Me.graphActivity.ColourTextGraphTitleForeColor = System.Drawing.Color.MidnightBlue
        Me.graphActivity.ColourYErrorBarLineColor = System.Drawing.Color.Black
        Me.graphActivity.ColourYLabelLabelColor = System.Drawing.Color.Brown
        Me.graphActivity.ColourYLabelLineColor = System.Drawing.Color.CadetBlue
        Me.graphActivity.DataSeries_Colour = System.Drawing.Color.FromArgb(CType(CType(65, Byte), Integer), CType(CType(105, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.graphActivity.DataSeries_ColourBarEdgeTrim = System.Drawing.Color.FromArgb(CType(CType(98, Byte), Integer), CType(CType(158, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.graphActivity.DataSeries_ColourBarFringe = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.graphActivity.DataSeries_ColourDataLabel = System.Drawing.Color.Black
        Me.graphActivity.DataSeries_LineFormat = WinHound.enumGraphLineFormat.LinesOnly
        Me.graphActivity.DataSeries_LineMarkerSize = 2
        Me.graphActivity.DataSeries_LineMarkerType = WinHound.enumGraphMarkerType.Square
        Me.graphActivity.DataSeries_LineStyle = WinHound.enumGraphLineStyle.Solid
        Me.graphActivity.DataSeries_LineWidth = 2.0!
        Me.graphActivity.DataSeries_Type = WinHound.enumGraphType.Column
        Me.graphActivity.DataSeries_YAxisErrorBarPC = 0.0R
        Me.graphActivity.DataSeries_YAxisErrorBars = False
        Me.graphActivity.Dock = System.Windows.Forms.DockStyle.Fill
        Me.graphActivity.GraphDebugAllow = False
        Me.graphActivity.GraphDebugShow = False
        Me.graphActivity.GraphDimentionMarginBottom = 30
        Me.graphActivity.GraphDimentionMarginLeft = 50
        Me.graphActivity.GraphDimentionMarginRight = 10
        Me.graphActivity.GraphDimentionMarginTop = 42
        Me.graphActivity.GraphEnableFDistAnalysis = False
        Me.graphActivity.GraphLegendAutohide = False
        Me.graphActivity.GraphPassbandEnabled = False
        Me.graphActivity.GraphPassbandMax = 0.0R
        Me.graphActivity.GraphPassbandMin = 0.0R
        Me.graphActivity.GraphRenderUsingCleartype = True
        Me.graphActivity.GraphShowInfoPanel = False
        Me.graphActivity.GraphShowStatisticsPanel = False
        Me.graphActivity.GraphShowToolbar = False
        Me.graphActivity.GraphShowToolbarAtStart = False
        Me.graphActivity.GraphShowUserLabels = True
        Me.graphActivity.GraphTitle = "Activity"
        Me.graphActivity.GraphXAxisAgedColours = False
        Me.graphActivity.GraphXAxisAutorange = False
        Me.graphActivity.GraphXAxisAutoScaleGraphHeightMax = 300
        Me.graphActivity.GraphXAxisAutoScaleGraphHeightMin = 120
        Me.graphActivity.GraphXAxisAutoScaleTickSeedMax = 11
        Me.graphActivity.GraphXAxisAutoScaleTickSeedMin = 5
        Me.graphActivity.GraphXAxisDimentionType = WinHound.enumGraphDimentionType.Time
        Me.graphActivity.GraphXAxisGutter = 2.5R
        Me.graphActivity.GraphXAxisLogScale = False
        Me.graphActivity.GraphXAxisShowOrigin = False
        Me.graphActivity.GraphXAxisTitle = "Time"
        Me.graphActivity.GraphXAxisUnitBasePrefix = WinHound.enumUnitPrefix.unitary
        Me.graphActivity.GraphXAxisUnitDisplayPrefix = WinHound.enumUnitPrefix.unitary
        Me.graphActivity.GraphXAxisUnitFactor = 1.0R
        Me.graphActivity.GraphXAxisUnitOffset = 0.0R
        Me.graphActivity.GraphXAxisUnitPostfix = ""
        Me.graphActivity.GraphXAxisUnitScaleMax = WinHound.enumUnitPrefix.unitary
        Me.graphActivity.GraphXAxisUnitScaleMin = WinHound.enumUnitPrefix.unitary
        Me.graphActivity.GraphYAxisAutorange = True
        Me.graphActivity.GraphYAxisAutoScaleGraphHeightMax = 300
        Me.graphActivity.GraphYAxisAutoScaleGraphHeightMin = 120
        Me.graphActivity.GraphYAxisAutoScaleTickSeedMax = 11
        Me.graphActivity.GraphYAxisAutoScaleTickSeedMin = 5
        Me.graphActivity.GraphYAxisGutter = 2.5R
        Me.graphActivity.GraphYAxisLogScale = False
        Me.graphActivity.GraphYAxisMax = 300.0R
        Me.graphActivity.GraphYAxisMin = 0.0R
        Me.graphActivity.GraphYAxisShowOrigin = True
        Me.graphActivity.GraphYAxisTitle = "Activity"
        Me.graphActivity.GraphYAxisUnitBasePrefix = WinHound.enumUnitPrefix.unitary
        Me.graphActivity.GraphYAxisUnitDisplayPrefix = WinHound.enumUnitPrefix.unitary
        Me.graphActivity.GraphYAxisUnitFactor = 1.0R
        Me.graphActivity.GraphYAxisUnitOffset = 0.0R
        Me.graphActivity.GraphYAxisUnitPostfix = "CPS"
        Me.graphActivity.GraphYAxisUnitScaleMax = WinHound.enumUnitPrefix.tera
        Me.graphActivity.GraphYAxisUnitScaleMin = WinHound.enumUnitPrefix.nano
        Me.graphActivity.Location = New System.Drawing.Point(3, 3)
        Me.graphActivity.Name = "graphActivity"
        Me.graphActivity.Size = New System.Drawing.Size(554, 438)
        Me.graphActivity.TabIndex = 0
        '
        '_splitBatteryHV
        '
        Me._splitBatteryHV.Dock = System.Windows.Forms.DockStyle.Fill
        Me._splitBatteryHV.Location = New System.Drawing.Point(3, 3)
        Me._splitBatteryHV.Name = "_splitBatteryHV"
        Me._splitBatteryHV.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        '_splitBatteryHV.Panel1
        '
        Me._splitBatteryHV.Panel1.Controls.Add(Me.graphBattery)
        '
        '_splitBatteryHV.Panel2
        '
        Me._splitBatteryHV.Panel2.Controls.Add(Me.graphHV)
        Me._splitBatteryHV.Size = New System.Drawing.Size(554, 438)
        Me._splitBatteryHV.SplitterDistance = 216
        Me._splitBatteryHV.TabIndex = 0
        '
        'graphBattery
        '
        Me.graphBattery.BackColor = System.Drawing.Color.Gainsboro
        Me.graphBattery.Colour_Scheme = WinHound.enumGraphColourScheme.Custom
        Me.graphBattery.ColourAxisLines = System.Drawing.Color.SteelBlue
        Me.graphBattery.ColourAxisTicks = System.Drawing.Color.SteelBlue
        Me.graphBattery.ColourControlBackColor = System.Drawing.SystemColors.ControlLightLight
        Me.graphBattery.ColourGridLines = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.graphBattery.ColourPassZone = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.graphBattery.ColourPlotAreaBackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.graphBattery.ColourTextAxisLabelForeColor = System.Drawing.Color.Black
        Me.graphBattery.ColourTextAxisTitleForeColor = System.Drawing.Color.MidnightBlue
        Me.graphBattery.ColourTextGraphLabelBackground = System.Drawing.Color.Empty
        Me.graphBattery.ColourTextGraphLabelBackgroundAlpha = 0
        Me.graphBattery.ColourTextGraphLegendForeColor = System.Drawing.Color.Black
        Me.graphBattery.ColourTextGraphTitleForeColor = System.Drawing.Color.MidnightBlue
        Me.graphBattery.ColourYErrorBarLineColor = System.Drawing.Color.Black
        Me.graphBattery.ColourYLabelLabelColor = System.Drawing.Color.Brown
        Me.graphBattery.ColourYLabelLineColor = System.Drawing.Color.CadetBlue
        Me.graphBattery.DataSeries_Colour = System.Drawing.Color.FromArgb(CType(CType(65, Byte), Integer), CType(CType(105, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.graphBattery.DataSeries_ColourBarEdgeTrim = System.Drawing.Color.FromArgb(CType(CType(98, Byte), Integer), CType(CType(158, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.graphBattery.DataSeries_ColourBarFringe = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.graphBattery.DataSeries_ColourDataLabel = System.Drawing.Color.Black
        Me.graphBattery.DataSeries_LineFormat = WinHound.enumGraphLineFormat.LinesOnly
        Me.graphBattery.DataSeries_LineMarkerSize = 2
        Me.graphBattery.DataSeries_LineMarkerType = WinHound.enumGraphMarkerType.Square
        Me.graphBattery.DataSeries_LineStyle = WinHound.enumGraphLineStyle.Solid
        Me.graphBattery.DataSeries_LineWidth = 2.0!
        Me.graphBattery.DataSeries_Type = WinHound.enumGraphType.Column
        Me.graphBattery.DataSeries_YAxisErrorBarPC = 0.0R
        Me.graphBattery.DataSeries_YAxisErrorBars = False
        Me.graphBattery.Dock = System.Windows.Forms.DockStyle.Fill
        Me.graphBattery.GraphDebugAllow = False
        Me.graphBattery.GraphDebugShow = False
        Me.graphBattery.GraphDimentionMarginBottom = 30
        Me.graphBattery.GraphDimentionMarginLeft = 50
        Me.graphBattery.GraphDimentionMarginRight = 10
        Me.graphBattery.GraphDimentionMarginTop = 42
        Me.graphBattery.GraphEnableFDistAnalysis = False
        Me.graphBattery.GraphLegendAutohide = False
        Me.graphBattery.GraphPassbandEnabled = True
        Me.graphBattery.GraphPassbandMax = 250.0R
        Me.graphBattery.GraphPassbandMin = 150.0R
        Me.graphBattery.GraphRenderUsingCleartype = True
        Me.graphBattery.GraphShowInfoPanel = False
        Me.graphBattery.GraphShowStatisticsPanel = False
        Me.graphBattery.GraphShowToolbar = False
        Me.graphBattery.GraphShowToolbarAtStart = False
        Me.graphBattery.GraphShowUserLabels = True
        Me.graphBattery.GraphTitle = "Battery"
        Me.graphBattery.GraphXAxisAgedColours = False
        Me.graphBattery.GraphXAxisAutorange = False
        Me.graphBattery.GraphXAxisAutoScaleGraphHeightMax = 300
        Me.graphBattery.GraphXAxisAutoScaleGraphHeightMin = 120
        Me.graphBattery.GraphXAxisAutoScaleTickSeedMax = 11
        Me.graphBattery.GraphXAxisAutoScaleTickSeedMin = 5
        Me.graphBattery.GraphXAxisDimentionType = WinHound.enumGraphDimentionType.Time
        Me.graphBattery.GraphXAxisGutter = 2.5R
        Me.graphBattery.GraphXAxisLogScale = False
        Me.graphBattery.GraphXAxisShowOrigin = True
        Me.graphBattery.GraphXAxisTitle = "Time"
        Me.graphBattery.GraphXAxisUnitBasePrefix = WinHound.enumUnitPrefix.unitary
        Me.graphBattery.GraphXAxisUnitDisplayPrefix = WinHound.enumUnitPrefix.unitary
        Me.graphBattery.GraphXAxisUnitFactor = 1.0R
        Me.graphBattery.GraphXAxisUnitOffset = 0.0R
        Me.graphBattery.GraphXAxisUnitPostfix = ""
        Me.graphBattery.GraphXAxisUnitScaleMax = WinHound.enumUnitPrefix.unitary
        Me.graphBattery.GraphXAxisUnitScaleMin = WinHound.enumUnitPrefix.unitary
        Me.graphBattery.GraphYAxisAutorange = True
        Me.graphBattery.GraphYAxisAutoScaleGraphHeightMax = 300
        Me.graphBattery.GraphYAxisAutoScaleGraphHeightMin = 120
        Me.graphBattery.GraphYAxisAutoScaleTickSeedMax = 11
        Me.graphBattery.GraphYAxisAutoScaleTickSeedMin = 5
        Me.graphBattery.GraphYAxisGutter = 2.5R
        Me.graphBattery.GraphYAxisLogScale = False
        Me.graphBattery.GraphYAxisMax = 300.0R
        Me.graphBattery.GraphYAxisMin = 0.0R
        Me.graphBattery.GraphYAxisShowOrigin = False
        Me.graphBattery.GraphYAxisTitle = "Voltage"
        Me.graphBattery.GraphYAxisUnitBasePrefix = WinHound.enumUnitPrefix.milli
        Me.graphBattery.GraphYAxisUnitDisplayPrefix = WinHound.enumUnitPrefix.milli
        Me.graphBattery.GraphYAxisUnitFactor = 1.0R
        Me.graphBattery.GraphYAxisUnitOffset = 0.0R
        Me.graphBattery.GraphYAxisUnitPostfix = "V"
        Me.graphBattery.GraphYAxisUnitScaleMax = WinHound.enumUnitPrefix.milli
        Me.graphBattery.GraphYAxisUnitScaleMin = WinHound.enumUnitPrefix.milli
        Me.graphBattery.Location = New System.Drawing.Point(0, 0)
        Me.graphBattery.Name = "graphBattery"
        Me.graphBattery.Size = New System.Drawing.Size(554, 216)
        Me.graphBattery.TabIndex = 1
        '
        'graphHV
        '
        Me.graphHV.BackColor = System.Drawing.Color.Gainsboro
        Me.graphHV.Colour_Scheme = WinHound.enumGraphColourScheme.Custom
        Me.graphHV.ColourAxisLines = System.Drawing.Color.SteelBlue
        Me.graphHV.ColourAxisTicks = System.Drawing.Color.SteelBlue
        Me.graphHV.ColourControlBackColor = System.Drawing.SystemColors.ControlLightLight
        Me.graphHV.ColourGridLines = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.graphHV.ColourPassZone = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(210, Byte), Integer))
        Me.graphHV.ColourPlotAreaBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.graphHV.ColourTextAxisLabelForeColor = System.Drawing.Color.Black
        Me.graphHV.ColourTextAxisTitleForeColor = System.Drawing.Color.MidnightBlue
        Me.graphHV.ColourTextGraphLabelBackground = System.Drawing.Color.Empty
        Me.graphHV.ColourTextGraphLabelBackgroundAlpha = 0
        Me.graphHV.ColourTextGraphLegendForeColor = System.Drawing.Color.Black
        Me.graphHV.ColourTextGraphTitleForeColor = System.Drawing.Color.MidnightBlue
        Me.graphHV.ColourYErrorBarLineColor = System.Drawing.Color.Black
        Me.graphHV.ColourYLabelLabelColor = System.Drawing.Color.Brown
        Me.graphHV.ColourYLabelLineColor = System.Drawing.Color.CadetBlue
        Me.graphHV.DataSeries_Colour = System.Drawing.Color.FromArgb(CType(CType(65, Byte), Integer), CType(CType(105, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.graphHV.DataSeries_ColourBarEdgeTrim = System.Drawing.Color.FromArgb(CType(CType(98, Byte), Integer), CType(CType(158, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.graphHV.DataSeries_ColourBarFringe = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.graphHV.DataSeries_ColourDataLabel = System.Drawing.Color.Black
        Me.graphHV.DataSeries_LineFormat = WinHound.enumGraphLineFormat.LinesOnly
        Me.graphHV.DataSeries_LineMarkerSize = 2
        Me.graphHV.DataSeries_LineMarkerType = WinHound.enumGraphMarkerType.Square
        Me.graphHV.DataSeries_LineStyle = WinHound.enumGraphLineStyle.Solid
        Me.graphHV.DataSeries_LineWidth = 2.0!
        Me.graphHV.DataSeries_Type = WinHound.enumGraphType.Column
        Me.graphHV.DataSeries_YAxisErrorBarPC = 0.0R
        Me.graphHV.DataSeries_YAxisErrorBars = False
        Me.graphHV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.graphHV.GraphDebugAllow = False
        Me.graphHV.GraphDebugShow = False
        Me.graphHV.GraphDimentionMarginBottom = 30
        Me.graphHV.GraphDimentionMarginLeft = 50
        Me.graphHV.GraphDimentionMarginRight = 10
        Me.graphHV.GraphDimentionMarginTop = 42
        Me.graphHV.GraphEnableFDistAnalysis = False
        Me.graphHV.GraphLegendAutohide = False
        Me.graphHV.GraphPassbandEnabled = True
        Me.graphHV.GraphPassbandMax = 4000.0R
        Me.graphHV.GraphPassbandMin = 2100.0R
        Me.graphHV.GraphRenderUsingCleartype = True
        Me.graphHV.GraphShowInfoPanel = False
        Me.graphHV.GraphShowStatisticsPanel = False
        Me.graphHV.GraphShowToolbar = False
        Me.graphHV.GraphShowToolbarAtStart = False
        Me.graphHV.GraphShowUserLabels = True
        Me.graphHV.GraphTitle = "High Voltage"
        Me.graphHV.GraphXAxisAgedColours = False
        Me.graphHV.GraphXAxisAutorange = False
        Me.graphHV.GraphXAxisAutoScaleGraphHeightMax = 300
        Me.graphHV.GraphXAxisAutoScaleGraphHeightMin = 120
        Me.graphHV.GraphXAxisAutoScaleTickSeedMax = 11
        Me.graphHV.GraphXAxisAutoScaleTickSeedMin = 5
        Me.graphHV.GraphXAxisDimentionType = WinHound.enumGraphDimentionType.Time
        Me.graphHV.GraphXAxisGutter = 2.5R
        Me.graphHV.GraphXAxisLogScale = False
        Me.graphHV.GraphXAxisShowOrigin = True
        Me.graphHV.GraphXAxisTitle = "Time"
        Me.graphHV.GraphXAxisUnitBasePrefix = WinHound.enumUnitPrefix.unitary
        Me.graphHV.GraphXAxisUnitDisplayPrefix = WinHound.enumUnitPrefix.unitary
        Me.graphHV.GraphXAxisUnitFactor = 1.0R
        Me.graphHV.GraphXAxisUnitOffset = 0.0R
        Me.graphHV.GraphXAxisUnitPostfix = ""
        Me.graphHV.GraphXAxisUnitScaleMax = WinHound.enumUnitPrefix.unitary
        Me.graphHV.GraphXAxisUnitScaleMin = WinHound.enumUnitPrefix.unitary
        Me.graphHV.GraphYAxisAutorange = True
        Me.graphHV.GraphYAxisAutoScaleGraphHeightMax = 300
        Me.graphHV.GraphYAxisAutoScaleGraphHeightMin = 120
        Me.graphHV.GraphYAxisAutoScaleTickSeedMax = 11
        Me.graphHV.GraphYAxisAutoScaleTickSeedMin = 5
        Me.graphHV.GraphYAxisGutter = 2.5R
        Me.graphHV.GraphYAxisLogScale = False
        Me.graphHV.GraphYAxisMax = 300.0R
        Me.graphHV.GraphYAxisMin = 0.0R
        Me.graphHV.GraphYAxisShowOrigin = False
        Me.graphHV.GraphYAxisTitle = "Voltage"
        Me.graphHV.GraphYAxisUnitBasePrefix = WinHound.enumUnitPrefix.unitary
        Me.graphHV.GraphYAxisUnitDisplayPrefix = WinHound.enumUnitPrefix.unitary
        Me.graphHV.GraphYAxisUnitFactor = 1.0R
        Me.graphHV.GraphYAxisUnitOffset = 0.0R
        Me.graphHV.GraphYAxisUnitPostfix = "V"
        Me.graphHV.GraphYAxisUnitScaleMax = WinHound.enumUnitPrefix.kilo
        Me.graphHV.GraphYAxisUnitScaleMin = WinHound.enumUnitPrefix.unitary
        Me.graphHV.Location = New System.Drawing.Point(0, 0)
        Me.graphHV.Name = "graphHV"
        Me.graphHV.Size = New System.Drawing.Size(554, 218)
        Me.graphHV.TabIndex = 1
        '
        'formMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(834, 532)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Name = "formMain"
        Me.Text = "WinHound"
        Me.ToolStripContainer1.BottomToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.BottomToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me._splitMain.Panel1.ResumeLayout(False)
        Me._splitMain.Panel2.ResumeLayout(False)
        CType(Me._splitMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me._splitMain.ResumeLayout(False)
        Me._tabMain.ResumeLayout(False)
        Me.tabActivity.ResumeLayout(False)
        Me.tabBatteryHV.ResumeLayout(False)
        Me.tabTerminal.ResumeLayout(False)
        Me.tabTerminal.PerformLayout()
        Me._splitBatteryHV.Panel1.ResumeLayout(False)
        Me._splitBatteryHV.Panel2.ResumeLayout(False)
        CType(Me._splitBatteryHV, System.ComponentModel.ISupportInitialize).EndInit()
        Me._splitBatteryHV.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents imageLEDS As System.Windows.Forms.ImageList
    Friend WithEvents graphActivity As WinHound.controlGraph
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsConnect As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsDisconnect As System.Windows.Forms.ToolStripButton
    Friend WithEvents _tabMain As System.Windows.Forms.TabControl
    Friend WithEvents tabTerminal As System.Windows.Forms.TabPage
    Friend WithEvents tabActivity As System.Windows.Forms.TabPage
    Friend WithEvents field_terminal As System.Windows.Forms.TextBox
    Friend WithEvents _splitMain As System.Windows.Forms.SplitContainer
    Friend WithEvents field_packet As System.Windows.Forms.PropertyGrid
    Friend WithEvents tabBatteryHV As System.Windows.Forms.TabPage
    Friend WithEvents _splitBatteryHV As System.Windows.Forms.SplitContainer
    Friend WithEvents graphBattery As WinHound.controlGraph
    Friend WithEvents graphHV As WinHound.controlGraph
    Friend WithEvents tsQuit As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsLogStart As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsLogStop As System.Windows.Forms.ToolStripButton
    Friend WithEvents statusConnectionTitle As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents statusConnectionInfo As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel7 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents statusStreamTitle As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents statusStreamInfo As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents statusLogTitle As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents statusLogInfo As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsClearGraphs As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsPacket As System.Windows.Forms.ToolStripButton
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog

End Class
