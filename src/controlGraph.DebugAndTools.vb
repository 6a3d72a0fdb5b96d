' Runs the graph control's debug panel and keeps its toolbar and context menu in step with the
' control's state flags. The debug side writes a styled text dump of collection and series
' statistics into Field_Debug. It also ties three text-box/trackbar pairs to the y-axis factor,
' the y-axis offset and the gutter value, so that editing either control of a pair stores the
' value, redraws the graph and mirrors the value into the other control. The toolbar side uses
' small helpers that skip Nothing arguments, with toolUpdateInterface as the central refresh that
' many handlers call after changing a flag. The file also applies colour schemes, backs up and
' restores visual settings, and copies a time-stamped graph bitmap to the clipboard.
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing

Partial Public Class controlGraph
  Inherits System.Windows.Forms.UserControl

#Region " #UI Backend: DEBUG "

  ''' <summary>
  ''' Rebuilds the debug dump only while the debug panel is shown and the live-update box is ticked;
  ''' otherwise the existing text is left as it is. The dump starts with the collection's title and
  ''' aggregate statistics, then a separator line and full name for each series. Statistics and raw
  ''' points are printed only for enabled series. A disabled series shows just its separator and
  ''' name.
  ''' </summary>
  Private Sub debugUpdateMainTextbox()
    Dim debugtxt As String = ""
    Dim ds As classDataSeries
    Dim dsc As classDataSeriesCollection
    If (state_debug_panelshown = True) And (field_debug_update.Checked = True) Then
      ' The data checkbox chooses which collection is dumped: state_dsc_ds when ticked,
      ' state_dsc_fd when not.
      If field_debug_data.Checked() Then
        dsc = state_data_collection.state_dsc_ds
      Else
        dsc = state_data_collection.state_dsc_fd
      End If
      ' All four styles derive from one 11-pixel Courier New base, so the columns stay aligned.
      ' Only the titles are bold, and colour tells the kinds of line apart: black for titles, grey
      ' for separators, blue for statistics and red for raw data.
      Dim baseFont As New Font("Courier New", 11, FontStyle.Regular, GraphicsUnit.Pixel)
      Dim dtstyle_normal As New structDebugTextStyle
      dtstyle_normal.fg = Color.Black
      Dim dtstyle_watermark As New structDebugTextStyle
      dtstyle_watermark.fg = Color.DarkGray
      Dim dtstyle_stats As New structDebugTextStyle
      dtstyle_stats.fg = Color.Blue
      Dim dtstyle_rawdata As New structDebugTextStyle
      dtstyle_rawdata.fg = Color.Red
      dtstyle_normal.font = New Font(baseFont, FontStyle.Bold)
      dtstyle_watermark.font = New Font(baseFont, FontStyle.Regular)
      dtstyle_stats.font = New Font(baseFont, FontStyle.Regular)
      dtstyle_rawdata.font = New Font(baseFont, FontStyle.Regular)
      ' The box is cleared first because every following line is appended.
      Field_Debug.Clear()

      debugAppendText(dsc.state_title & vbNewLine, dtstyle_normal)
      ' The labels are padded to the same width so the values line up. The datestamps checkbox is
      ' passed to every DP_strValue and DS_strData call.
      debugAppendText(dsc.stats_dsc_min.DP_strValue(" dsc_min  ", field_debug_datestamps.Checked) & vbNewLine, dtstyle_stats)
      debugAppendText(dsc.stats_dsc_max.DP_strValue(" dsc_max  ", field_debug_datestamps.Checked) & vbNewLine, dtstyle_stats)
      debugAppendText(dsc.stats_dsc_range.DP_strValue(" dsc_range", field_debug_datestamps.Checked) & vbNewLine, dtstyle_stats)
      debugAppendText(dsc.stats_dsc_sum.DP_strValue(" dsc_sum  ", field_debug_datestamps.Checked) & vbNewLine, dtstyle_stats)
      debugAppendText(" dsc_count = " & CStr(dsc.stats_dsc_count) & vbNewLine, dtstyle_stats)
      debugAppendText(dsc.stats_dsc_mean.DP_strValue(" dsc_mean ", field_debug_datestamps.Checked) & vbNewLine, dtstyle_stats)
      For Each ds In dsc.state_arraylist_ds
        debugAppendText("--------------------------------------" & vbNewLine, dtstyle_watermark)
        debugAppendText(ds.DS_strFullName() & vbNewLine, dtstyle_normal)
        If ds.state_enabled = True Then
          debugAppendText(ds.stats_ds_min.DP_strValue(" ds_min   ", field_debug_datestamps.Checked) & vbNewLine, dtstyle_stats)
          debugAppendText(ds.stats_ds_max.DP_strValue(" ds_max   ", field_debug_datestamps.Checked) & vbNewLine, dtstyle_stats)
          debugAppendText(ds.stats_ds_range.DP_strValue(" ds_range ", field_debug_datestamps.Checked) & vbNewLine, dtstyle_stats)
          ' Raw points are placed between range and sum and get no trailing vbNewLine from this
          ' method, unlike every other line here.
          debugAppendText(ds.DS_strData("  ", "   ", field_debug_datestamps.Checked), dtstyle_rawdata)
          debugAppendText(ds.stats_ds_sum.DP_strValue(" ds_sum   ", field_debug_datestamps.Checked) & vbNewLine, dtstyle_stats)
          ' The count is shown against state_maxsize, for example "12 of 100".
          debugAppendText(" ds_count  = " & CStr(ds.DS_CountDataPoints()) & " of " & CStr(ds.state_maxsize) & vbNewLine, dtstyle_stats)
          debugAppendText(ds.stats_ds_mean.DP_strValue(" ds_mean  ", field_debug_datestamps.Checked) & vbNewLine, dtstyle_stats)
        End If
      Next
      ' The info field always shows y-axis text from state_dsc_ds, even when the fd collection is
      ' the one being dumped.
      field_fact_info.Text = state_data_collection.state_dsc_ds.state_ri.ri_yaxis.DebugText()
    End If
  End Sub

  ''' <summary>
  ''' Pushes the current factor, offset and gutter values into their text boxes and trackbars
  ''' without storing anything or redrawing. With updateactual False, the Nothing passed as valueptr
  ''' is never written. It also shows the disabled flag in its checkbox.
  ''' </summary>
  Private Sub debugUpdateInterface()
    field_debug_disable.Checked = state_debug_disabled
    debugTextTrackerUpdate(False, Nothing, state_data_collection.state_dsc_ds.state_ri.ri_yaxis.v_factor, field_yaxis_mx_tbox, field_yaxis_mx_tbar)
    debugTextTrackerUpdate(False, Nothing, state_data_collection.state_dsc_ds.state_ri.ri_yaxis.v_offset, field_yaxis_c_tbox, field_yaxis_c_tbar)
    debugTextTrackerUpdate(False, Nothing, state_graph_visuals.axis_settings.yaxis_settings.gutter_pc, field_yaxis_gutter_tbox, field_yaxis_gutter_tbar)
  End Sub

  ''' <summary>
  ''' The debug half of the splitter opens only when debugging is allowed and the panel is flagged
  ''' as shown. Either flag being False collapses it. The tracker controls are then refreshed to the
  ''' current values.
  ''' </summary>
  Private Sub debugUpdatePanel()
    If (state_debug_allow = True) And (state_debug_panelshown = True) Then
      _scGraphAndDebug.Panel2Collapsed = False
    Else
      _scGraphAndDebug.Panel2Collapsed = True
    End If
    debugUpdateInterface()
  End Sub

  ''' <summary>
  ''' Sets the trackbar ranges in scaled integer units. A trackbar position p stands for p /
  ''' DEBUG_INTMATHMULT. So the factor slider cannot go below 1 / DEBUG_INTMATHMULT, while the
  ''' offset slider is symmetric about zero. The property grid is also pointed at this control.
  ''' </summary>
  Private Sub debugInit()
    field_yaxis_gutter_tbar.Minimum = 0
    field_yaxis_gutter_tbar.Maximum = 100000
    field_yaxis_gutter_tbar.SmallChange = 100
    field_yaxis_gutter_tbar.LargeChange = 500

    field_yaxis_mx_tbar.Minimum = 1
    field_yaxis_mx_tbar.Maximum = 1000000
    field_yaxis_mx_tbar.SmallChange = 10
    field_yaxis_mx_tbar.LargeChange = 100
    field_yaxis_c_tbar.Minimum = -1000000
    field_yaxis_c_tbar.Maximum = 1000000
    field_yaxis_c_tbar.SmallChange = 100
    field_yaxis_c_tbar.LargeChange = 1000
    field_propertygrid.SelectedObject = Me
  End Sub

  ''' <summary>
  ''' Shared core of each text-box/trackbar pair. When updateactual is True, it writes newvalue
  ''' through valueptr and redraws. It then shows newvalue in whichever controls are not Nothing.
  ''' The text box gets three decimals, so 2.5 shows as "2.500". The trackbar gets newvalue ×
  ''' DEBUG_INTMATHMULT, rounded by CInt to the nearest integer with ties going to even. That scaled
  ''' number must lie between the trackbar's Minimum and Maximum, or setting Value throws.
  ''' </summary>
  Private Sub debugTextTrackerUpdate(ByVal updateactual As Boolean, ByRef valueptr As Double, ByVal newvalue As Double, ByVal tbox As TextBox, ByVal tbar As TrackBar)
    If (updateactual = True) Then
      valueptr = newvalue
      gdrawRedraw()
    End If
    If (tbox IsNot Nothing) Then
      tbox.Text = newvalue.ToString("0.000")
    End If
    If (tbar IsNot Nothing) Then
      tbar.Value = CInt(newvalue * DEBUG_INTMATHMULT)
    End If
  End Sub

  ''' <summary>
  ''' Parses the text with CDbl, which uses the current culture. On success, it stores the value,
  ''' redraws and moves only the trackbar. The text box is passed as Nothing, so the text being
  ''' typed is not reformatted under the user. On any parse failure, the box is reset to the stored
  ''' value in "0.000" form and nothing is stored.
  ''' </summary>
  Private Sub debugTextTrackerTextChanged(ByRef valueptr As Double, ByVal tbox As TextBox, ByVal tbar As TrackBar)
    Try
      Dim v As Double = CDbl(tbox.Text)
      Me.debugTextTrackerUpdate(True, valueptr, v, Nothing, tbar)
    Catch ex As Exception
      Me.debugTextTrackerUpdate(False, Nothing, valueptr, tbox, Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' Converts the trackbar position back to a value with floating-point division. The trackbar is
  ''' passed as Nothing so its own position is not set again while it is being dragged.
  ''' </summary>
  Private Sub debugTextTrackerTrackerChanged(ByRef valueptr As Double, ByVal tbox As TextBox, ByVal tbar As TrackBar)
    Me.debugTextTrackerUpdate(True, valueptr, tbar.Value / DEBUG_INTMATHMULT, tbox, Nothing)
  End Sub

  ''' <summary>"DEBUG" tab event: Copy Debug Text to clipboard on [Copy] button click</summary>
  Private Sub field_debug_copy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles field_debug_copy.Click
    ' Everything is selected first so Copy takes the whole dump, not just the user's selection;
    ' the text stays selected afterwards.
    Field_Debug.SelectAll()
    Field_Debug.Copy()
  End Sub
  ''' <summary>"DEBUG" tab event: Enable/Disable debug updates and simulation</summary>
  Private Sub field_debug_disable_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles field_debug_disable.CheckedChanged
    ' Sets the flag directly. Unlike toolDebugDisableUpdate, it does not stop the simulation or
    ' refresh the tracker controls.
    state_debug_disabled = field_debug_disable.Checked
    toolUpdateInterface()
  End Sub
  ''' <summary>"DEBUG" tab event: reset text-tracker and update graph</summary>
  Private Sub field_yaxis_mx_reset_Click(ByVal sender As Object, ByVal e As EventArgs) Handles field_yaxis_mx_reset.Click
    ' Puts the factor back to 1.0, stores it, redraws, and syncs both controls. Focus then moves
    ' to the trackbar.
    Me.debugTextTrackerUpdate(True, state_data_collection.state_dsc_ds.state_ri.ri_yaxis.v_factor, 1.0, field_yaxis_mx_tbox, field_yaxis_mx_tbar)
    field_yaxis_mx_tbar.Focus()
  End Sub
  ''' <summary>"DEBUG" tab event: reset text-tracker and update graph</summary>
  Private Sub field_yaxis_c_reset_Click(ByVal sender As Object, ByVal e As EventArgs) Handles field_yaxis_c_reset.Click
    ' Puts the offset back to zero in the same way as the factor reset.
    Me.debugTextTrackerUpdate(True, state_data_collection.state_dsc_ds.state_ri.ri_yaxis.v_offset, 0, field_yaxis_c_tbox, field_yaxis_c_tbar)
    field_yaxis_c_tbar.Focus()
  End Sub
  ''' <summary>"DEBUG" tab event: update text-tracker and redraw graph</summary>
  Private Sub field_yaxis_mx_tbar_Scroll(ByVal sender As Object, ByVal e As EventArgs) Handles field_yaxis_mx_tbar.Scroll
    Me.debugTextTrackerTrackerChanged(state_data_collection.state_dsc_ds.state_ri.ri_yaxis.v_factor, field_yaxis_mx_tbox, field_yaxis_mx_tbar)
  End Sub
  Private Sub field_yaxis_c_tbar_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles field_yaxis_c_tbar.Enter
  End Sub
  ''' <summary>"DEBUG" tab event: update text-tracker and redraw graph</summary>
  Private Sub field_yaxis_c_tbar_Scroll(ByVal sender As Object, ByVal e As EventArgs) Handles field_yaxis_c_tbar.Scroll
    Me.debugTextTrackerTrackerChanged(state_data_collection.state_dsc_ds.state_ri.ri_yaxis.v_offset, field_yaxis_c_tbox, field_yaxis_c_tbar)
  End Sub
  ''' <summary>"DEBUG" tab event: update text-tracker and redraw graph</summary>
  Private Sub field_yaxis_mx_tbox_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles field_yaxis_mx_tbox.Leave
    ' The factor and offset boxes are committed only when focus leaves them. The gutter box, by
    ' contrast, is committed on every text change.
    Me.debugTextTrackerTextChanged(state_data_collection.state_dsc_ds.state_ri.ri_yaxis.v_factor, field_yaxis_mx_tbox, field_yaxis_mx_tbar)
  End Sub
  ''' <summary>"DEBUG" tab event: update text-tracker and redraw graph</summary>
  Private Sub field_yaxis_c_tbox_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles field_yaxis_c_tbox.Leave
    Me.debugTextTrackerTextChanged(state_data_collection.state_dsc_ds.state_ri.ri_yaxis.v_offset, field_yaxis_c_tbox, field_yaxis_c_tbar)
  End Sub
  Private Sub field_yaxis_gutter_tbox_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles field_yaxis_gutter_tbox.TextChanged
    ' Runs on each keystroke. Text that cannot be parsed is replaced by the stored value, and that
    ' replacement raises TextChanged again, which then parses cleanly.
    Me.debugTextTrackerTextChanged(state_graph_visuals.axis_settings.yaxis_settings.gutter_pc, field_yaxis_gutter_tbox, field_yaxis_gutter_tbar)
  End Sub
  Private Sub field_yaxis_gutter_tbar_Scroll(ByVal sender As Object, ByVal e As EventArgs) Handles field_yaxis_gutter_tbar.Scroll
    Me.debugTextTrackerTrackerChanged(state_graph_visuals.axis_settings.yaxis_settings.gutter_pc, field_yaxis_gutter_tbox, field_yaxis_gutter_tbar)
  End Sub
  Private Sub field_yaxis_gutter_reset_Click(ByVal sender As Object, ByVal e As EventArgs) Handles field_yaxis_gutter_reset.Click
    ' The gutter reset value comes from state_graph_visuals_original, the copy taken by
    ' toolStyleBackup, rather than from a constant.
    Me.debugTextTrackerUpdate(True, state_graph_visuals.axis_settings.yaxis_settings.gutter_pc, state_graph_visuals_original.axis_settings.yaxis_settings.gutter_pc, field_yaxis_gutter_tbox, field_yaxis_gutter_tbar)
    field_yaxis_gutter_tbar.Focus()
  End Sub
#End Region
#Region " #UI Frontend: Toolstrip Interface "
  ''' <summary>
  ''' Tool Graph Updates: Update interface components with newstate (checked)
  ''' </summary>
  Private Sub toolUpdateMenuAndToolChecked(ByVal menu As ToolStripMenuItem, ByVal tool As ToolStripButton, ByVal newstate As Boolean)
    ' Each of these helpers accepts Nothing for either the menu item or the button, so one call
    ' can cover a menu-only, a button-only or a paired command.
    If (menu IsNot Nothing) Then
      menu.Checked = newstate
    End If
    If (tool IsNot Nothing) Then
      tool.Checked = newstate
    End If
  End Sub

  ''' <summary>
  ''' Tool Graph Updates: Update interface components with newstate (visible)
  ''' </summary>
  Private Sub toolUpdateMenuAndToolVisible(ByVal menu As ToolStripMenuItem, ByVal tool As ToolStripButton, ByVal newstate As Boolean)
    If (menu IsNot Nothing) Then
      menu.Visible = newstate
    End If
    If (tool IsNot Nothing) Then
      tool.Visible = newstate
    End If
  End Sub

  ''' <summary>
  ''' Tool Graph Updates: Update interface components with newstate (enabled)
  ''' </summary>
  Private Sub toolUpdateMenuAndToolEnabled(ByVal menu As ToolStripMenuItem, ByVal tool As ToolStripButton, ByVal newstate As Boolean)
    ' Disabling an item also unchecks it. Enabling leaves its checked state as it was.
    If (menu IsNot Nothing) Then
      menu.Enabled = newstate
      If (newstate = False) Then
        menu.Checked = False
      End If
    End If
    If (tool IsNot Nothing) Then
      tool.Enabled = newstate
      If (newstate = False) Then
        tool.Checked = False
      End If
    End If
  End Sub

  ''' <summary>
  ''' Tool Graph Updates: Update interface components with newstate (images)
  ''' </summary>
  Private Sub toolUpdateMenuAndToolImage(ByVal menu As ToolStripMenuItem, ByVal tool As ToolStripButton, ByVal image_true As System.Drawing.Bitmap, ByVal image_false As System.Drawing.Bitmap, ByVal condition As Boolean)
    ' Picks image_true or image_false from condition and applies the same choice to both the menu
    ' item and the button.
    If (menu IsNot Nothing) Then
      If (condition = True) Then
        menu.Image = image_true
      Else
        menu.Image = image_false
      End If
    End If
    If (tool IsNot Nothing) Then
      If (condition = True) Then
        tool.Image = image_true
      Else
        tool.Image = image_false
      End If
    End If
  End Sub

  ''' <summary>
  ''' Tool Graph Updates: Update interface components with newstate (text)
  ''' </summary>
  Private Sub toolUpdateMenuAndToolText(ByVal menu As ToolStripMenuItem, ByVal tool As ToolStripButton, ByVal text_true As String, ByVal text_false As String, ByVal condition As Boolean)
    ' Picks text_true or text_false from condition, so one flag drives Hide/Show style captions on
    ' both controls.
    If (menu IsNot Nothing) Then
      If condition Then
        menu.Text = text_true
      Else
        menu.Text = text_false
      End If
    End If
    If (tool IsNot Nothing) Then
      If condition Then
        tool.Text = text_true
      Else
        tool.Text = text_false
      End If
    End If
  End Sub

  ''' <summary>
  ''' Unlike the paired helpers, this one has no Nothing check, so tool must be a real button.
  ''' </summary>
  Private Sub toolUpdateToolText(ByVal tool As ToolStripButton, ByVal text_true As String, ByVal text_false As String, ByVal condition As Boolean)
    If condition Then
      tool.Text = text_true
    Else
      tool.Text = text_false
    End If
  End Sub

  ''' <summary>
  ''' Resynchronises every toolbar and menu caption, check mark and visibility with the state flags.
  ''' It only changes the controls, never the flags, so it can be called after any change and as
  ''' often as needed.
  ''' </summary>
  Private Sub toolUpdateInterface()
    'UPDATE: MENU and TOOL: "Show" (STATE == visible)
    toolUpdateMenuAndToolText(cmMainShowToolbar, Nothing, "Hide Toolbar", "Show Toolbar", state_graph_toolbar_shown)

    ' The separator and the statistics entries are shown only when frequency distribution is
    ' enabled. Copy and clear for the distribution also need the statistics panel to be on, so
    ' both flags must be True.
    cmStatsSep.Visible = state_graph_fdist_enabled

    toolUpdateMenuAndToolVisible(cmMainStats, tsMainStats, state_graph_fdist_enabled)
    toolUpdateMenuAndToolVisible(cmCopyFDist, tsCopy2, state_graph_visuals.show_statistics And state_graph_fdist_enabled)
    toolUpdateMenuAndToolVisible(cmMainStatsClear, tsMainStatsClear, state_graph_visuals.show_statistics And state_graph_fdist_enabled)

    'UPDATE: MENU and TOOL: "Show" (STATE == text)
    toolUpdateMenuAndToolText(cmMainStats, tsMainStats, "Hide FDist Panel", "Show FDist Panel", state_graph_visuals.show_statistics And state_graph_fdist_enabled)
    toolUpdateMenuAndToolText(Nothing, tsMainUserLabels, "Hide User Labels", "Show User Labels", state_graph_visuals.show_userlabels)

    'UPDATE: MENU and TOOL: "Show" (STATE == checked)
    toolUpdateMenuAndToolChecked(cmMainStats, tsMainStats, state_graph_visuals.show_statistics And state_graph_fdist_enabled)
    toolUpdateMenuAndToolChecked(Nothing, tsMainInfoPanel, state_data_collection.state_dsc_ds.state_ri.infopanel_shown)
    toolUpdateMenuAndToolChecked(Nothing, tsMainUserLabels, state_graph_visuals.show_userlabels)
    toolUpdateMenuAndToolChecked(Nothing, tsMainXAxisAutorange, state_graph_visuals.axis_settings.xaxis_settings.autorange_minmax)
    toolUpdateMenuAndToolChecked(Nothing, tsMainYAxisAutorange, state_graph_visuals.axis_settings.yaxis_settings.autorange_minmax)
    toolUpdateMenuAndToolChecked(Nothing, tsMainXAxisOrigin, state_graph_visuals.axis_settings.xaxis_settings.autorange_origin)
    toolUpdateMenuAndToolChecked(Nothing, tsMainYAxisOrigin, state_graph_visuals.axis_settings.yaxis_settings.autorange_origin)
    toolUpdateMenuAndToolChecked(Nothing, tsMainYAxisLogScale, state_graph_visuals.axis_settings.yaxis_settings.logscale)

    'UPDATE: TOOLS and TOOL: Status set by configurable debug and toolbar settings:
    toolUpdateMenuAndToolVisible(cmMainShowToolbar, Nothing, state_toolbar_allow)

    toolUpdateMenuAndToolVisible(cmDebugPanel, tsDebugPanel, state_debug_allow)
    toolUpdateMenuAndToolVisible(Nothing, tsDebugSimulation, state_debug_allow)
    toolUpdateMenuAndToolVisible(Nothing, tsDebugDisable, state_debug_allow)
    toolUpdateMenuAndToolVisible(Nothing, tsDebugTextBoundaries, state_debug_allow)

    toolUpdateMenuAndToolText(cmDebugPanel, tsDebugPanel, "Hide Debug Panel", "Show Debug Panel", state_debug_panelshown)

    toolUpdateMenuAndToolChecked(cmDebugPanel, tsDebugPanel, state_debug_panelshown)
    toolUpdateMenuAndToolChecked(Nothing, tsDebugTextBoundaries, field_debug_texttrackers.Checked)

    ' The simulation and pause buttons are updated only while the fd collection has a cursor.
    ' Otherwise they keep whatever state they last had.
    If state_data_collection.DSCFD_CursorGet() IsNot Nothing Then
      toolUpdateMenuAndToolChecked(Nothing, tsDebugSimulation, state_debug_simulation)
      toolUpdateMenuAndToolText(Nothing, tsDebugSimulation, "Stop Simulation", "Run Simulation", state_debug_simulation)
      toolUpdateMenuAndToolText(Nothing, tsDebugDisable, "Start", "Pause", state_debug_disabled)
      ' Both states receive the same image from tsCopy1, so only the caption distinguishes Start
      ' from Pause.
      toolUpdateMenuAndToolImage(Nothing, tsDebugDisable, tsCopy1.Image, tsCopy1.Image, state_debug_disabled)
    End If
  End Sub

#Region " #UI Frontend: Toolstrip Handlers: DEBUG "
  ''' <summary>
  ''' Shared tail of the panel commands: refresh the toolbar, open or collapse the splitter, then
  ''' redraw for the new plot size.
  ''' </summary>
  Private Sub toolDebugPanelUpdate()
    toolUpdateInterface()
    debugUpdatePanel()
    gdrawRedraw()
  End Sub
  Private Sub toolDebugPanelChangeState(ByVal newstate As Boolean)
    state_debug_panelshown = newstate
    toolDebugPanelUpdate()
  End Sub
  Private Sub toolDebugPanelToggle()
    state_debug_panelshown = Not state_debug_panelshown
    toolDebugPanelUpdate()
  End Sub
  Private Sub toolDebugTextBoundariesToggle()
    field_debug_texttrackers.Checked = Not field_debug_texttrackers.Checked
    toolDebugPanelUpdate()
  End Sub

  ''' <summary>
  ''' The simulation timer's ticks are handled here and run no code.
  ''' </summary>
  Private Sub TimerSimulation_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerSimulation.Tick
  End Sub

  ''' <summary>
  ''' Starting a simulation first forces the debug-disabled state, then resets the simulation index
  ''' to zero before the timer starts, so each run begins from the first step. Stopping only stops
  ''' the timer.
  ''' </summary>
  Private Sub toolDebugSimulationUpdate(ByVal newstate As Boolean)
    state_debug_simulation = newstate
    toolUpdateInterface()
    debugUpdateInterface()
    If state_debug_simulation = True Then
      toolDebugDisableUpdate(True)
      state_debug_simulation_index = 0
      TimerSimulation.Start()
    Else
      TimerSimulation.Stop()
    End If
  End Sub
  Private Sub toolDebugSimulationToggle()
    toolDebugSimulationUpdate(Not state_debug_simulation)
  End Sub

  ''' <summary>
  ''' Clearing the disabled flag first stops any running simulation. The two methods call each other
  ''' only in one direction per state: toolDebugSimulationUpdate(True) calls this with True, which
  ''' does not call back, and this with False calls it with False, which does not call back either.
  ''' That keeps the recursion to one step.
  ''' </summary>
  Private Sub toolDebugDisableUpdate(ByVal state As Boolean)
    If state = False Then
      toolDebugSimulationUpdate(False)
    End If
    state_debug_disabled = state
    toolUpdateInterface()
    debugUpdateInterface()
  End Sub
  Private Sub toolDebugDisableToggle()
    toolDebugDisableUpdate(Not state_debug_disabled)
  End Sub

  Private Sub toolAbout()
    MsgBox(AboutVersion & _
           ControlChars.NewLine & _
           "(c)2009 Sample Author", MsgBoxStyle.OkOnly)
  End Sub

#End Region
#Region " #UI Frontend: Toolstrip Handlers: CLEAR "
  Public Sub toolClearData()
    ' Clears all data in the collection and redraws, leaving visual settings and toolbar state
    ' untouched.
    state_data_collection.DSCFD_ClearAllData()
    gdrawRedraw()
  End Sub
#End Region
#Region " #UI Frontend: Toolstrip Handlers: FDIST STATS "
  Public Sub toolStatsChangeState(ByVal newstate As Boolean)
    ' When frequency distribution is disabled, a request to show the panel is turned into a hide.
    ' The splitter then follows the property's new value, so the panel and the flag cannot
    ' disagree.
    If Not state_graph_fdist_enabled Then newstate = False
    GraphShowStatisticsPanel = newstate
    _scGraphAndStatistics.Panel2Collapsed = Not GraphShowStatisticsPanel
    toolUpdateInterface()
  End Sub
  Public Sub toolStatsToggle()
    Me.toolStatsChangeState(Not GraphShowStatisticsPanel)
  End Sub
  Public Sub toolStatsClear()
    ' Clears only the frequency-distribution statistics through DSCFD_ClearFDist with False, then
    ' redraws.
    state_data_collection.DSCFD_ClearFDist(False)
    gdrawRedraw()
  End Sub
#End Region
#Region " #UI Frontend: Toolstrip Handlers: GRAPH "
  Private Sub toolInfoPanelToggle()
    toolInfoPanelChangeState(Not GraphShowInfoPanel)
  End Sub
  Private Sub toolInfoPanelChangeState(ByVal newstate As Boolean)
    ' Sets the Graph* property, refreshes the toolbar so its check mark matches, and redraws; the
    ' axis and label toggles below follow the same three steps.
    GraphShowInfoPanel = newstate
    toolUpdateInterface()
    gdrawRedraw()
  End Sub
  Private Sub toolUserLabelsToggle()
    GraphShowUserLabels = Not GraphShowUserLabels
    toolUpdateInterface()
    gdrawRedraw()
  End Sub
  Private Sub toolToolbarStateUpdate()
    ' Only sets the toolbar's visibility; the Hide/Show Toolbar menu caption catches up on the
    ' next toolUpdateInterface call.
    Field_Toolbar.Visible = state_graph_toolbar_shown
  End Sub
  Public Sub toolToolbarStateChange(ByVal newstate As Boolean)
    state_graph_toolbar_shown = newstate
    toolToolbarStateUpdate()
  End Sub
  Private Sub toolToolbarStateToggle()
    state_graph_toolbar_shown = Not state_graph_toolbar_shown
    toolToolbarStateUpdate()
  End Sub
  Private Sub toolXAxisAutorangeToggle()
    GraphXAxisAutorange = Not GraphXAxisAutorange
    toolUpdateInterface()
    gdrawRedraw()
  End Sub
  Private Sub toolYAxisAutorangeToggle()
    GraphYAxisAutorange = Not GraphYAxisAutorange
    toolUpdateInterface()
    gdrawRedraw()
  End Sub
  Private Sub toolXAxisOriginToggle()
    GraphXAxisShowOrigin = Not GraphXAxisShowOrigin
    toolUpdateInterface()
    gdrawRedraw()
  End Sub
  Private Sub toolYAxisOriginToggle()
    GraphYAxisShowOrigin = Not GraphYAxisShowOrigin
    toolUpdateInterface()
    gdrawRedraw()
  End Sub
  Private Sub toolYAxisLogScaleToggle()
    GraphYAxisLogScale = Not GraphYAxisLogScale
    toolUpdateInterface()
    gdrawRedraw()
  End Sub
#End Region
#Region " #UI Frontend: Toolstrip Handlers: GRAPH STYLE "

  ''' <summary>
  ''' Overwrites the default series style and the graph colours and line styles in the caller's
  ''' settings, which are passed ByRef. A scheme other than Military or CoolBlue leaves the settings
  ''' unchanged. The three-argument FromArgb calls give fully opaque colours.
  ''' </summary>
  Private Sub toolStyleColourSchemeChange(ByRef visualsettings As structGraphVisualSettings, ByVal scheme As enumGraphColourScheme)
    Select Case scheme
      Case enumGraphColourScheme.Military
        visualsettings.series_defaultvisualsettings.series_color.state_c1 = Color.FromArgb(255, 24, 148, 16)
        visualsettings.series_defaultvisualsettings.series_color.state_c2 = Color.FromArgb(255, 32, 200, 24)
        visualsettings.series_defaultvisualsettings.series_color.state_c3 = Color.FromArgb(255, 0, 252, 0)
        visualsettings.series_defaultvisualsettings.series_linevisualsettings.line_markersize = 2
        visualsettings.series_defaultvisualsettings.series_linevisualsettings.line_markertype = enumGraphMarkerType.Square
        visualsettings.series_defaultvisualsettings.series_linevisualsettings.line_format = enumGraphLineFormat.LinesOnly
        visualsettings.series_defaultvisualsettings.series_linevisualsettings.colour_line = Color.LimeGreen
        visualsettings.series_defaultvisualsettings.series_linevisualsettings.colour_label = Color.Yellow
        visualsettings.series_defaultvisualsettings.series_linevisualsettings.line_style = enumGraphLineStyle.Solid
        visualsettings.series_defaultvisualsettings.series_linevisualsettings.line_width = 2
        ' The surround, plot area and passband are successively lighter greens, with the grid and
        ' axis lines lighter still, so each area can be told apart.
        visualsettings.colour_graph_surround_BK = Color.FromArgb(0, 40, 0)
        visualsettings.colour_graph_plotarea_BK = Color.FromArgb(15, 64, 10)
        visualsettings.colour_graph_passband_BK = Color.FromArgb(25, 74, 20)
        visualsettings.graph_linestyle_gridline.colour_line = Color.FromArgb(26, 100, 16)
        visualsettings.graph_linestyle_axisline.colour_line = Color.FromArgb(46, 120, 36)
        visualsettings.graph_linestyle_axistick.colour_line = Color.FromArgb(46, 120, 36)
        visualsettings.graph_linestyle_gridline.colour_label = Color.Yellow
        visualsettings.graph_linestyle_axisline.colour_label = Color.Yellow
        visualsettings.graph_linestyle_axistick.colour_label = Color.Yellow
        visualsettings.colour_graph_titlemain_FG = Color.Yellow
        visualsettings.colour_graph_legend_FG = Color.Yellow
        visualsettings.colour_graph_axistitle_FG = Color.Yellow

        visualsettings.graph_linestyle_ylabel.colour_line = Color.LawnGreen
        visualsettings.graph_linestyle_ylabel.colour_label = Color.Lime
        visualsettings.graph_linestyle_ylabel.line_style = enumGraphLineStyle.Dashes
        visualsettings.graph_linestyle_ylabel.line_width = 1

        visualsettings.graph_linestyle_yerrorbar.colour_line = Color.Lime
        visualsettings.graph_linestyle_yerrorbar.line_style = enumGraphLineStyle.Solid
        visualsettings.graph_linestyle_yerrorbar.line_width = 1

      Case enumGraphColourScheme.CoolBlue
        visualsettings.series_defaultvisualsettings.series_color.state_c1 = Color.FromArgb(255, 65, 105, 225)
        visualsettings.series_defaultvisualsettings.series_color.state_c2 = Color.FromArgb(255, 91, 147, 255)
        visualsettings.series_defaultvisualsettings.series_color.state_c3 = Color.FromArgb(255, 98, 158, 255)
        visualsettings.series_defaultvisualsettings.series_linevisualsettings.line_markersize = 2
        visualsettings.series_defaultvisualsettings.series_linevisualsettings.line_markertype = enumGraphMarkerType.Square
        visualsettings.series_defaultvisualsettings.series_linevisualsettings.line_format = enumGraphLineFormat.LinesOnly
        visualsettings.series_defaultvisualsettings.series_linevisualsettings.colour_line = Color.Blue
        visualsettings.series_defaultvisualsettings.series_linevisualsettings.colour_label = Color.Black
        visualsettings.series_defaultvisualsettings.series_linevisualsettings.line_style = enumGraphLineStyle.Solid
        visualsettings.series_defaultvisualsettings.series_linevisualsettings.line_width = 2
        ' The surround uses the system's ControlLightLight colour, so it follows the desktop
        ' theme, while the plot area and passband are fixed pale blues.
        visualsettings.colour_graph_surround_BK = Color.FromKnownColor(KnownColor.ControlLightLight)
        visualsettings.colour_graph_plotarea_BK = Color.FromArgb(220, 220, 255)
        visualsettings.colour_graph_passband_BK = Color.FromArgb(210, 210, 255)
        visualsettings.graph_linestyle_gridline.colour_line = Color.FromArgb(192, 192, 255)
        visualsettings.graph_linestyle_axisline.colour_line = Color.SteelBlue
        visualsettings.graph_linestyle_axistick.colour_line = Color.SteelBlue
        visualsettings.graph_linestyle_gridline.colour_label = Color.Black
        visualsettings.graph_linestyle_axisline.colour_label = Color.Black
        visualsettings.graph_linestyle_axistick.colour_label = Color.Black
        visualsettings.colour_graph_titlemain_FG = Color.MidnightBlue
        visualsettings.colour_graph_legend_FG = Color.Black
        visualsettings.colour_graph_axistitle_FG = Color.MidnightBlue

        visualsettings.graph_linestyle_ylabel.colour_line = Color.CadetBlue
        visualsettings.graph_linestyle_ylabel.colour_label = Color.Brown
        visualsettings.graph_linestyle_ylabel.line_style = enumGraphLineStyle.Dashes
        visualsettings.graph_linestyle_ylabel.line_width = 1

        visualsettings.graph_linestyle_yerrorbar.colour_line = Color.Black
        visualsettings.graph_linestyle_yerrorbar.line_style = enumGraphLineStyle.Solid
        visualsettings.graph_linestyle_yerrorbar.line_width = 1
    End Select
  End Sub

  Private Sub toolStyleBackup()
    ' Saves the current visual settings as the restore point used by toolStyleRestore and by the
    ' gutter reset.
    state_graph_visuals_original = state_graph_visuals
  End Sub
  Private Sub toolStyleRestore()
    ' After the saved settings are restored, formColourChangeEvent runs before the redraw so that
    ' colour-dependent parts are updated first.
    state_graph_visuals = state_graph_visuals_original
    formColourChangeEvent()
    gdrawRedraw()
  End Sub

#End Region
#Region " #UI Frontend: Toolstrip Handlers: COPY TO CLIPBOARD "

  Private Sub toolCopyToClipboard(ByVal gpanel As enumGraphPanel)
    Try
      Dim graphBitmap As Bitmap
      Select Case gpanel
        Case enumGraphPanel.Main
          graphBitmap = New Bitmap(state_data_collection.state_dsc_ds.state_bitmap)
        Case Else
          graphBitmap = New Bitmap(state_data_collection.state_dsc_fd.state_bitmap)
      End Select
      Dim imageGraphics As Graphics = Graphics.FromImage(graphBitmap)
      ' Each stamp is anchored at the right edge (x = width with far alignment) and placed at y =
      ' 0, 10 and 20.
      Me.gdrawGraphText(imageGraphics, New structTextObject(New Point(graphBitmap.Width, 0), Now.ToString(GRAPH_DATEFORMAT_DTZ), StringAlignment.Far, Color.Red, font_normal))
      Me.gdrawGraphText(imageGraphics, New structTextObject(New Point(graphBitmap.Width, 10), AboutVersion, StringAlignment.Far, Color.LightGray, font_normal))
      Me.gdrawGraphText(imageGraphics, New structTextObject(New Point(graphBitmap.Width, 20), AboutCopyright, StringAlignment.Far, Color.LightGray, font_normal))
      imageGraphics.Dispose()

      ' Clipboard access needs an STA thread. Any exception here ends the copy with a message,
      ' and one thrown by SetImage comes after the clipboard was already cleared.
      System.Windows.Forms.Clipboard.Clear()
      System.Windows.Forms.Clipboard.SetImage(graphBitmap)
    Catch ex As Exception
      MsgBox("Unable to copy the graph to the clipboard.")
    End Try
  End Sub

  ''' <summary>
  ''' Every branch, whatever the graph type or line format, returns the image of the tsCopy1 button.
  ''' </summary>
  Private Function dsGetGraphImageResource(ByVal gtype As enumGraphType, ByVal lstyle As enumGraphLineFormat) As Image
    Select Case gtype
      Case enumGraphType.Column
        Return tsCopy1.Image
      Case enumGraphType.MCA
        Return tsCopy1.Image
      Case enumGraphType.Line
        Select Case lstyle
          Case enumGraphLineFormat.CurvesAndPoints
            Return tsCopy1.Image
          Case enumGraphLineFormat.CurvesOnly
            Return tsCopy1.Image
          Case enumGraphLineFormat.LinesAndPoints
            Return tsCopy1.Image
          Case enumGraphLineFormat.LinesOnly
            Return tsCopy1.Image
          Case enumGraphLineFormat.PointsOnly
            Return tsCopy1.Image
          Case Else
            Return tsCopy1.Image
        End Select
      Case enumGraphType.Scatter
        Select Case lstyle
          Case enumGraphLineFormat.CurvesAndPoints
            Return tsCopy1.Image
          Case enumGraphLineFormat.CurvesOnly
            Return tsCopy1.Image
          Case enumGraphLineFormat.LinesAndPoints
            Return tsCopy1.Image
          Case enumGraphLineFormat.LinesOnly
            Return tsCopy1.Image
          Case enumGraphLineFormat.PointsOnly
            Return tsCopy1.Image
          Case Else
            Return tsCopy1.Image
        End Select
      Case Else
        Return tsCopy1.Image
    End Select
  End Function

#End Region
#End Region

End Class
