' Connects the graph control's toolbar and context menu to series selection, graph-type and
' line-format changes, error-bar toggling and the tool* display operations. It also holds the user
' label list and the text-layout helpers used when drawing. dsPopulateLists rebuilds the series
' and graph-type drop-downs from state_data_collection. Each click goes through a ds* method that
' changes state_data_collection, then dsUpdateToolbar mirrors the cursor series in the toolbar,
' then gdrawRedraw runs. The UserLabelAddNew overloads fill in missing line settings from
' state_graph_visuals.graph_linestyle_ylabel before storing the label in state_userlabels.
Partial Public Class controlGraph
    Inherits UserControl

    'Primary Toolbar

    Public Delegate Sub GraphEventEventHandler(ByVal sender As Object, ByVal grapheventargs As structGraphEventArgs)

    ''' <summary>
    ''' Clears and rebuilds both drop-downs, so it has to run again whenever the series list changes
    ''' or stale entries stay listed. Series items carry their state_id in Tag and the first item
    ''' carries -1. Graph-type items carry their enumGraphType value, which the click handler casts
    ''' back.
    ''' </summary>
    Private Sub dsPopulateLists()
        Dim the_ds As classDataSeries
        Dim the_type As enumGraphType
        Dim graphtype_list() As enumGraphType

        Dim new_item As ToolStripMenuItem

        'Populate with data series
        tsMainSeries.DropDownItems.Clear()
        new_item = New ToolStripMenuItem("All Data Series")
        ' -1 stands for all series; it reaches dsTryActivate like any other tag, and
        ' dsUpdateToolbar shows "[All Series]" when series exist and state_cursor_index is -1.
        new_item.Tag = -1
        tsMainSeries.DropDownItems.Add(new_item)
        For Each the_ds In state_data_collection.state_dsc_ds.state_arraylist_ds
            new_item = New ToolStripMenuItem(the_ds.state_name_short & ": " & the_ds.state_name_full)
            new_item.Tag = the_ds.state_id
            tsMainSeries.DropDownItems.Add(new_item)
        Next

        'Populate with graph types
        graphtype_list = CType([Enum].GetValues(GetType(enumGraphType)), enumGraphType())
        tsMainGraphType.DropDownItems.Clear()
        For Each the_type In graphtype_list
            new_item = New ToolStripMenuItem(the_type.ToString)
            new_item.Tag = the_type
            ' Menu icons always show the LinesAndPoints variant, while the button's own image
            ' follows the cursor series' actual line format in dsUpdateToolbar. Magenta pixels in
            ' the resource are drawn as transparent.
            new_item.Image = dsGetGraphImageResource(the_type, enumGraphLineFormat.LinesAndPoints)
            new_item.ImageTransparentColor = Color.Magenta
            tsMainGraphType.DropDownItems.Add(new_item)
        Next
    End Sub
    ''' <summary>
    ''' Mirrors the cursor series in the toolbar: its short name, its graph type with the matching
    ''' icon, and its error-bar check state. Without a cursor series, the type and error-bar buttons
    ''' are disabled and unchecked, since they act on one series.
    ''' </summary>
    Private Sub dsUpdateToolbar()
        If state_data_collection.state_dsc_ds.state_cursor_ds IsNot Nothing Then
            tsMainSeries.Text = state_data_collection.state_dsc_ds.state_cursor_ds.state_name_short
            tsMainGraphType.Enabled = True
            tsMainGraphType.Text = state_data_collection.state_dsc_ds.state_cursor_ds.state_visualsettings.series_graphtype.ToString()
            tsMainGraphType.Image = dsGetGraphImageResource(state_data_collection.state_dsc_ds.state_cursor_ds.state_visualsettings.series_graphtype, state_data_collection.state_dsc_ds.state_cursor_ds.state_visualsettings.series_linevisualsettings.line_format)
            tsMainErrorBars.Enabled = True
            tsMainErrorBars.Checked = state_data_collection.state_dsc_ds.state_cursor_ds.state_visualsettings.series_errorbars_show
        Else
            ' "[All Series]" needs at least one series and a cursor index of -1. An empty
            ' collection, or any other state with no cursor, shows "[No Data]". And evaluates both
            ' operands.
            If state_data_collection.state_dsc_ds.DSC_CountSeries() > 0 And state_data_collection.state_dsc_ds.state_cursor_index = -1 Then
                tsMainSeries.Text = "[All Series]"
            Else
                tsMainSeries.Text = "[No Data]"
            End If
            tsMainGraphType.Enabled = False
            tsMainErrorBars.Enabled = False
            tsMainErrorBars.Checked = False
        End If

        ' Called on both branches, so every toolbar refresh also runs toolUpdateInterface.
        toolUpdateInterface()
    End Sub
    ''' <summary>
    ''' Passes straight to the series collection and refreshes neither the toolbar nor the graph, so
    ''' the caller must redraw if needed.
    ''' </summary>
    Public Sub dsTryChangeEnable(ByVal index As Integer, ByVal enabled As Boolean)
        state_data_collection.state_dsc_ds.DSC_ChangeDSEnableByIndex(index, enabled)
    End Sub
    ''' <summary>
    ''' Moves the cursor through state_data_collection rather than the series collection, then
    ''' refreshes the toolbar. The graph is not redrawn here, which is why the drop-down handler
    ''' calls gdrawRedraw afterwards.
    ''' </summary>
    Public Sub dsTryActivate(ByVal series As Integer)
        state_data_collection.DSCFD_CursorSetByIndex(series)
        dsUpdateToolbar()
    End Sub
    ''' <summary>
    ''' Advances the cursor and refreshes the toolbar; the series split-button's main click uses
    ''' this and then redraws.
    ''' </summary>
    Private Sub dsTryActivateNext()
        state_data_collection.DSCFD_CursorNext()
        dsUpdateToolbar()
    End Sub
    ''' <summary>
    ''' The toolbar and graph are refreshed only when the collection accepts the new type; a
    ''' rejected change leaves the display as it is.
    ''' </summary>
    Private Sub dsGraphTypeChange(ByVal newtype As enumGraphType)
        If state_data_collection.state_dsc_ds.DSC_GraphTypeTryChange(newtype) Then
            dsUpdateToolbar()
            gdrawRedraw()
        End If
    End Sub
    ''' <summary>
    ''' Steps the line format through DSC_GraphLineFormatTryNext, refreshing and redrawing only on
    ''' success. The graph-type button's main click uses this, while its drop-down changes the type
    ''' itself.
    ''' </summary>
    Private Sub dsGraphFormatCycle()
        If state_data_collection.state_dsc_ds.DSC_GraphLineFormatTryNext Then
            dsUpdateToolbar()
            gdrawRedraw()
        End If
    End Sub
    ''' <summary>
    ''' Flips series_errorbars_show on the cursor series and leaves series_errorbars_pc untouched.
    ''' With no cursor series nothing changes and nothing is redrawn.
    ''' </summary>
    Private Sub dsGraphToggleErrorBars()
        If state_data_collection.state_dsc_ds.state_cursor_ds IsNot Nothing Then
            state_data_collection.state_dsc_ds.state_cursor_ds.state_visualsettings.series_errorbars_show = Not state_data_collection.state_dsc_ds.state_cursor_ds.state_visualsettings.series_errorbars_show
            dsUpdateToolbar()
            gdrawRedraw()
        End If
    End Sub

    ''' <summary>
    ''' Runs toolUpdateInterface each time the context menu opens, before it is shown.
    ''' </summary>
    Private Sub menu_context_Opening(ByVal sender As Object, ByVal e As System.EventArgs) Handles menu_context.Opening
        toolUpdateInterface()
    End Sub
    ''' <summary>
    ''' Turns off the debug panel, statistics, toolbar and info panel in one step and unchecks the
    ''' FPS and text-tracker debug options; nothing is turned on.
    ''' </summary>
    Private Sub cmDeclutter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmDeclutter.Click
        toolDebugPanelChangeState(False)
        toolStatsChangeState(False)
        toolToolbarStateChange(False)
        toolInfoPanelChangeState(False)
        field_debug_FPS.Checked = False
        field_debug_texttrackers.Checked = False
    End Sub
    ''' <summary>
    ''' The context-menu and toolbar handlers are thin wrappers, and each pair with the same action
    ''' calls the same tool* method, so behaviour changes belong in those methods.
    ''' </summary>
    Private Sub cmCopyMain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmCopyMain.Click
        toolCopyToClipboard(enumGraphPanel.Main)
    End Sub
    Private Sub cmCopyFDist_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmCopyFDist.Click
        toolCopyToClipboard(enumGraphPanel.FDist)
    End Sub
    Private Sub cmDebugPanel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmDebugPanel.Click
        toolDebugPanelToggle()
    End Sub
    Private Sub cmMainShowToolbar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmMainShowToolbar.Click
        toolToolbarStateToggle()
    End Sub
    Private Sub cmMainStats_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmMainStats.Click
        toolStatsToggle()
    End Sub
    Private Sub cmMainStatsClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmMainStatsClear.Click
        toolStatsClear()
    End Sub
    Private Sub cmMainClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmMainClear.Click
        toolClearData()
    End Sub
    Private Sub cmMainDefaultStyle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmMainDefaultStyle.Click
        toolStyleRestore()
    End Sub
    Private Sub cmMainAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmMainAbout.Click
        toolAbout()
    End Sub

    Private Sub tsHide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsHide.Click
        toolToolbarStateChange(False)
    End Sub
    ''' <summary>
    ''' Raises the DoubleClick code rather than a code of its own, so the host receives the same
    ''' GraphEvent code for this button as for a double-click.
    ''' </summary>
    Private Sub tsMaximise_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsMaximise.Click
        RaiseEvent GraphEvent(Me, New structGraphEventArgs(structGraphEventArgs.enumGraphEvent.DoubleClick))
    End Sub
    Private Sub tsCopy1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsCopy1.Click
        toolCopyToClipboard(enumGraphPanel.Main)
    End Sub
    Private Sub tsCopy2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsCopy2.Click
        toolCopyToClipboard(enumGraphPanel.FDist)
    End Sub
    Private Sub tsMainAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsMainAbout.Click
        toolAbout()
    End Sub
    Private Sub tsMainClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsMainClear.Click
        toolClearData()
    End Sub
    Private Sub tsMainStats_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsMainStats.Click
        toolStatsToggle()
    End Sub
    Private Sub tsMainStatsClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsMainStatsClear.Click
        toolStatsClear()
    End Sub
    Private Sub tsMainLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub
    Private Sub tsMainPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub
    Private Sub tsMainDefaultStyle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsMainDefaultStyle.Click
        toolStyleRestore()
    End Sub
    Private Sub tsMainInfoPanel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsMainInfoPanel.Click
        toolInfoPanelToggle()
    End Sub
    Private Sub tsMainUserLabels_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsMainUserLabels.Click
        toolUserLabelsToggle()
    End Sub
    Private Sub tsMainXAxisAutorange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsMainXAxisAutorange.Click
        toolXAxisAutorangeToggle()
    End Sub
    Private Sub tsMainYAxisAutorange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsMainYAxisAutorange.Click
        toolYAxisAutorangeToggle()
    End Sub
    Private Sub tsMainXAxisOrigin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsMainXAxisOrigin.Click
        toolXAxisOriginToggle()
    End Sub
    Private Sub tsMainYAxisOrigin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsMainYAxisOrigin.Click
        toolYAxisOriginToggle()
    End Sub
    Private Sub tsMainYAxisLogScale_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsMainYAxisLogScale.Click
        toolYAxisLogScaleToggle()
    End Sub
    Private Sub tsDebugPanel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsDebugPanel.Click
        toolDebugPanelToggle()
    End Sub
    Private Sub tsDebugTextBoundaries_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsDebugTextBoundaries.Click
        toolDebugTextBoundariesToggle()
    End Sub
    Private Sub tsDebugSimulation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsDebugSimulation.Click
        toolDebugSimulationToggle()
    End Sub
    Private Sub tsDebugDisable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsDebugDisable.Click
        toolDebugDisableToggle()
    End Sub
    ''' <summary>
    ''' The button part moves to the next series, and the drop-down part below selects one directly.
    ''' Both redraw here because the ds* activation methods do not.
    ''' </summary>
    Private Sub tsMainSeries_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsMainSeries.ButtonClick
        dsTryActivateNext()
        gdrawRedraw()
    End Sub
    Private Sub tsMainSeries_DropDownItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles tsMainSeries.DropDownItemClicked
        ' CInt of the tag gives the series state_id, or -1 for the all-series item.
        dsTryActivate(CInt(e.ClickedItem.Tag))
        gdrawRedraw()
    End Sub
    ''' <summary>
    ''' The button part cycles the line format, not the graph type.
    ''' </summary>
    Private Sub tsMainGraphType_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsMainGraphType.ButtonClick
        dsGraphFormatCycle()
    End Sub
    Private Sub tsMainGraphType_DropDownItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles tsMainGraphType.DropDownItemClicked
        ' The tag holds the enumGraphType value set in dsPopulateLists.
        dsGraphTypeChange(CType(e.ClickedItem.Tag, enumGraphType))
    End Sub
    Private Sub tsMainErrorBars_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsMainErrorBars.Click
        dsGraphToggleErrorBars()
    End Sub

    ''' <summary>
    ''' Stores a fully specified label with its line and label colours supplied by the caller. The
    ''' local structure starts with default field values, so any field not assigned here, such as
    ''' line_format, keeps its default.
    ''' </summary>
    Public Sub UserLabelAddNew(ByVal id As Integer, ByVal desc As String, ByVal desc_short As String, ByVal value As Double, ByVal linestyle As enumGraphLineStyle, ByVal linewidth As Single, ByVal line_FG As Color, ByVal label_FG As Color)
        Dim linevisualsettings As structGraphVisualSettingsLine
        linevisualsettings.line_style = linestyle
        linevisualsettings.line_width = linewidth
        linevisualsettings.colour_line = line_FG
        linevisualsettings.colour_label = label_FG
        state_userlabels.AddNew(id, desc, desc_short, value, linevisualsettings)
    End Sub 'Use this one to load labels
    ''' <summary>
    ''' Takes the style and width from the caller and both colours from the y-label line style in
    ''' state_graph_visuals.
    ''' </summary>
    Public Sub UserLabelAddNew(ByVal id As Integer, ByVal desc As String, ByVal desc_short As String, ByVal value As Double, ByVal linestyle As enumGraphLineStyle, ByVal linewidth As Single)
        Dim linevisualsettings As structGraphVisualSettingsLine
        linevisualsettings.line_style = linestyle
        linevisualsettings.line_width = linewidth
        linevisualsettings.colour_line = state_graph_visuals.graph_linestyle_ylabel.colour_line
        linevisualsettings.colour_label = state_graph_visuals.graph_linestyle_ylabel.colour_label
        state_userlabels.AddNew(id, desc, desc_short, value, linevisualsettings)
    End Sub 'Use this one to load labels
    ''' <summary>
    ''' Only the width comes from the caller; the style and both colours come from the y-label line
    ''' style.
    ''' </summary>
    Public Sub UserLabelAddNew(ByVal id As Integer, ByVal desc As String, ByVal desc_short As String, ByVal value As Double, ByVal linewidth As Single)
        Dim linevisualsettings As structGraphVisualSettingsLine
        linevisualsettings.line_style = state_graph_visuals.graph_linestyle_ylabel.line_style
        linevisualsettings.line_width = linewidth
        linevisualsettings.colour_line = state_graph_visuals.graph_linestyle_ylabel.colour_line
        linevisualsettings.colour_label = state_graph_visuals.graph_linestyle_ylabel.colour_label
        state_userlabels.AddNew(id, desc, desc_short, value, linevisualsettings)
    End Sub 'Use this one to load labels
    ''' <summary>
    ''' Copies the whole y-label line style, including the fields the other overloads leave at their
    ''' defaults.
    ''' </summary>
    Public Sub UserLabelAddNew(ByVal id As Integer, ByVal desc As String, ByVal desc_short As String, ByVal value As Double)
        state_userlabels.AddNew(id, desc, desc_short, value, state_graph_visuals.graph_linestyle_ylabel)
    End Sub 'Use this one to add new labels
    ''' <summary>
    ''' Replaces value_mx and value_c together; labels already stored are not touched.
    ''' </summary>
    Public Sub UserLabelChangeMXC(ByVal mx As Double, ByVal c As Double)
        state_userlabels.value_mx = mx
        state_userlabels.value_c = c
    End Sub
    ''' <summary>
    ''' Sets the value of every label with this id; an unknown id changes nothing and raises no
    ''' error.
    ''' </summary>
    Public Sub UserLabelTryEditValue(ByVal id As Integer, ByVal value As Double)
        state_userlabels.Update(id, value)
    End Sub

    ''' <summary>
    ''' Keeps user labels as GraphLabel objects in an untyped ArrayList, together with the value_mx
    ''' and value_c pair.
    ''' </summary>
    Protected Class GraphLabelCollection
        Public Class GraphLabel
            Public state_id As Integer
            Public state_desc_long As String
            Public state_desc_short As String
            Public state_value As Double
            Public state_linevisualsettings As structGraphVisualSettingsLine

            Public Sub New(ByVal id As Integer, ByVal desc As String, ByVal desc_short As String, ByVal value As Double)
                ' Default look: dashed line of width 1, brown line, black label.
                Update(id, desc, desc_short, value, enumGraphLineStyle.Dashes, 1, Color.Brown, Color.Black)
            End Sub
            Public Sub New(ByVal id As Integer, ByVal desc As String, ByVal desc_short As String, ByVal value As Double, ByVal linestyle As structGraphVisualSettingsLine)
                ' Unpacks the structure into Update, so only the style, width and two colours are
                ' kept.
                Update(id, desc, desc_short, value, linestyle.line_style, linestyle.line_width, linestyle.colour_line, linestyle.colour_label)
            End Sub
            Public Sub Update(ByVal id As Integer, ByVal desc As String, ByVal desc_short As String, ByVal value As Double, ByVal linestyle As enumGraphLineStyle, ByVal linewidth As Single, ByVal line_FG As Color, ByVal label_FG As Color)
                state_id = id
                state_desc_long = desc
                state_desc_short = desc_short
                state_value = value
                state_linevisualsettings.line_style = linestyle
                state_linevisualsettings.line_width = linewidth
                state_linevisualsettings.colour_line = line_FG
                state_linevisualsettings.colour_label = label_FG
            End Sub
        End Class
        ''' <summary>
        ''' The ArrayList is untyped, and Update casts each element to GraphLabel in its For Each,
        ''' so any other element type would throw there.
        ''' </summary>
        Public collection As New ArrayList
        ''' <summary>
        ''' These start at 1.0 and 0.0 and are changed through UserLabelChangeMXC.
        ''' </summary>
        Public value_mx As Double = 1.0
        Public value_c As Double = 0.0
        Public Sub New()
        End Sub
        Public Sub AddNew(ByVal id As Integer, ByVal desc As String, ByVal desc_short As String, ByVal value As Double) 'Add Label with default linestyle
            collection.Add(New GraphLabel(id, desc, desc_short, value))
        End Sub
        Public Sub AddNew(ByVal id As Integer, ByVal desc As String, ByVal desc_short As String, ByVal value As Double, ByVal linestyle As structGraphVisualSettingsLine) 'Add Label with defined linestyle
            collection.Add(New GraphLabel(id, desc, desc_short, value, linestyle))
        End Sub
        ''' <summary>
        ''' Scans all labels rather than stopping at the first match, so duplicate ids all receive
        ''' the new value.
        ''' </summary>
        Public Sub Update(ByVal id As Integer, ByVal value As Double)
            Dim the_label As GraphLabel
            For Each the_label In collection
                If the_label.state_id = id Then
                    the_label.state_value = value
                End If
            Next
        End Sub
    End Class

    ''' <summary>
    ''' Describes a text item laid out relative to a cursor. state_origin stays where Init put it
    ''' while state_sp moves as SmartCursor steps, so new lines restart at the origin's X.
    ''' </summary>
    Private Structure structTextObject
        Public state_origin As Point
        Public state_sp As Point
        Public state_text As String
        Public state_stringformat As StringFormat
        Public state_font As Font
        Public state_rotation As Single
        Public state_color_FG As Color
        Public state_color_BG As Color
        Public state_color_BG_alpha As Byte
        Public state_width As Integer
        Public state_rect As Rectangle
        ''' <summary>
        ''' Init sets neither field, so they start as Fixed and 0 until they are assigned.
        ''' </summary>
        Public state_smartcursormode As enumSmartTextCursorMode
        Public state_tabsize As Integer
        Public Sub New(ByVal sp As Point, ByVal fg As Color, ByVal the_font As Font)
            Init(sp, "", StringAlignment.Near, 0, fg, Color.Transparent, 255, the_font, 0)
        End Sub
        Public Sub New(ByVal sp As Point, ByVal fg As Color, ByVal width As Integer, ByVal the_font As Font)
            Init(sp, "", StringAlignment.Near, 0, fg, Color.Transparent, 255, the_font, width)
        End Sub
        Public Sub New(ByVal sp As Point, ByVal text As String, ByVal alignment As StringAlignment, ByVal fg As Color, ByVal the_font As Font)
            Init(sp, text, alignment, 0, fg, Color.Transparent, 255, the_font, 0)
        End Sub
        Public Sub New(ByVal sp As Point, ByVal text As String, ByVal alignment As StringAlignment, ByVal rotation As Single, ByVal fg As Color, ByVal the_font As Font)
            Init(sp, text, alignment, rotation, fg, Color.Transparent, 255, the_font, 0)
        End Sub
        Public Sub New(ByVal sp As Point, ByVal text As String, ByVal alignment As StringAlignment, ByVal rotation As Single, ByVal fg As Color, ByVal bg As Color, ByVal bg_alpha As Byte, ByVal the_font As Font)
            Init(sp, text, alignment, rotation, fg, bg, bg_alpha, the_font, 0)
        End Sub
        ''' <summary>
        ''' Both positions start at sp. A new StringFormat is made on each call and carries only the
        ''' alignment. A width of 0 means the measured text width is used.
        ''' </summary>
        Public Sub Init(ByVal sp As Point, ByVal text As String, ByVal alignment As StringAlignment, ByVal rotation As Single, ByVal fg As Color, ByVal bg As Color, ByVal bg_alpha As Byte, ByVal the_font As Font, ByVal width As Integer)
            state_origin = sp
            state_sp = sp
            state_text = text
            state_stringformat = New StringFormat
            state_stringformat.Alignment = alignment
            state_rotation = rotation
            state_color_FG = fg
            state_color_BG = bg
            state_color_BG_alpha = bg_alpha
            state_font = the_font
            state_width = width
        End Sub
        ''' <summary>
        ''' Sets state_rect to the area the text covers when drawn at state_sp: shifted by the
        ''' alignment, as wide as state_width when one is given, and turned by -state_rotation
        ''' about state_sp as gdrawGraphText draws it.
        ''' </summary>
        Public Sub CalculateBoundingRectangle(ByVal g As Graphics)
            Dim size As SizeF = g.MeasureString(state_text, state_font)
            ' A positive state_width fixes the box width; 0 keeps the measured width.
            If state_width > 0 Then size.Width = state_width
            Dim left As Single = 0
            Select Case state_stringformat.Alignment
                Case StringAlignment.Center
                    left = -size.Width / 2
                Case StringAlignment.Far
                    left = -size.Width
            End Select
            ' These are the corners of the unrotated box relative to state_sp. For example, a 40
            ' by 12 far-aligned text gives (-40,0) and (0,12). At rotation 90 about (100,50) they
            ' turn into (100,90) and (112,50), giving a rectangle 12 wide and 40 tall starting at
            ' (100,50).
            Dim corners() As PointF = {New PointF(left, 0), New PointF(left + size.Width, size.Height)}
            Dim m As New Drawing2D.Matrix
            m.Translate(state_sp.X, state_sp.Y)
            ' Translate and then Rotate, with the default prepend order, rotates the corners first
            ' and then moves them to state_sp.
            m.Rotate(-state_rotation)
            m.TransformPoints(corners)
            ' Min and max are needed because the rotation can swap which corner ends up top-left.
            state_rect = Rectangle.Round(RectangleF.FromLTRB(Math.Min(corners(0).X, corners(1).X), Math.Min(corners(0).Y, corners(1).Y),
                                                             Math.Max(corners(0).X, corners(1).X), Math.Max(corners(0).Y, corners(1).Y)))
        End Sub
        ''' <summary>
        ''' Sets the background and picks black or white text by packing R, G and B into one 24-bit
        ''' number and comparing it with 2^23 (8388608). Red dominates: (128,0,0) gives exactly
        ''' 8388608 and gets white, and (128,0,1) gives 8388609 and gets black. Any red of 129 or
        ''' more gets black, whatever the green and blue.
        ''' </summary>
        Public Sub ForegroundAuto(ByVal bg As Color, ByVal bg_alpha As Byte)
            state_color_BG = bg
            state_color_BG_alpha = bg_alpha
            Dim col_sum As Integer
            col_sum = CInt(state_color_BG.R) * 65536
            col_sum += CInt(state_color_BG.G) * 256
            col_sum += CInt(state_color_BG.B)
            If col_sum > (2 ^ 23) Then
                state_color_FG = Color.Black
            Else
                state_color_FG = Color.White
            End If
        End Sub
        ''' <summary>
        ''' Sets the text colour and resets the background to transparent with alpha 255, replacing
        ''' whatever ForegroundAuto stored.
        ''' </summary>
        Public Sub ForegroundSet(ByVal fg As Color)
            state_color_FG = fg
            state_color_BG_alpha = 255
            state_color_BG = Color.Transparent
        End Sub
        ''' <summary>
        ''' Advances state_sp for the next piece of text. With a font height of 12, NewLine moves
        ''' down 12 and Paragraph moves down 18 (rounded by CInt), both returning to the origin's X.
        ''' SmallSpace moves right by state_rect.Width, so CalculateBoundingRectangle must already
        ''' have run for the previous text. Tabulated moves right by state_tabsize, and Fixed leaves
        ''' the position unchanged.
        ''' </summary>
        Public Sub SmartCursor()
            Select Case state_smartcursormode
                Case enumSmartTextCursorMode.NewLine
                    state_sp.X = state_origin.X
                    state_sp.Y = state_sp.Y + state_font.Height
                Case enumSmartTextCursorMode.Paragraph
                    state_sp.X = state_origin.X
                    state_sp.Y = CInt(state_sp.Y + (state_font.Height * 1.5))
                Case enumSmartTextCursorMode.SmallSpace
                    state_sp.X = state_sp.X + state_rect.Width
                Case enumSmartTextCursorMode.Tabulated
                    state_sp.X = state_sp.X + state_tabsize
            End Select
        End Sub
    End Structure
    ''' <summary>
    ''' Works out where an axis label goes relative to the plot area: its anchor point, alignment
    ''' and rotation. screen_size is the plot height for the X axis and the width for any other
    ''' axis. text_rect is not set here.
    ''' </summary>
    Private Structure structGraphLabelPosition
        Public sp_label As Point
        Public text_align As StringAlignment
        Public text_rotate As Single
        Public text_rect As Rectangle
        Public Sub New(ByVal sp As Point, ByVal position As enumGraphLabelPosition, ByVal axis As enumGraphDimention, ByVal the_font As Font, ByVal screen_size As Integer)
            Select Case axis
                Case enumGraphDimention.dX
                    ' Every axis other than dX is treated as Y.
                    CalcLabelPositionX(sp, position, the_font, screen_size)
                Case Else
                    CalcLabelPositionY(sp, position, the_font, screen_size)
            End Select
        End Sub
        ''' <summary>
        ''' X-axis labels keep the tick's X. PrimaryAxis sits 2 pixels below the plot height and
        ''' SecondaryAxis one font height plus 1 above the top, both centred and unrotated. The
        ''' Inside positions are rotated 90 degrees, and the Above variants shift left by a font
        ''' height plus 1. The Left variants anchor near the bottom with Near alignment, and the
        ''' Right variants anchor near the top with Far alignment. Unknown positions fall back to
        ''' (0,0), Near and unrotated.
        ''' </summary>
        Public Sub CalcLabelPositionX(ByVal sp As Point, ByVal position As enumGraphLabelPosition, ByVal the_font As Font, ByVal s_height As Integer)
            Select Case position
                Case enumGraphLabelPosition.PrimaryAxis
                    sp_label.X = sp.X
                    sp_label.Y = s_height + 2
                    text_align = StringAlignment.Center
                    text_rotate = 0
                Case enumGraphLabelPosition.SecondaryAxis
                    sp_label.X = sp.X
                    sp_label.Y = 0 - the_font.Height - 1
                    text_align = StringAlignment.Center
                    text_rotate = 0
                Case enumGraphLabelPosition.InsideLeftAbove
                    sp_label.X = sp.X - the_font.Height - 1
                    sp_label.Y = s_height - 2
                    text_align = StringAlignment.Near
                    text_rotate = 90
                Case enumGraphLabelPosition.InsideLeftBelow
                    sp_label.X = sp.X - 1
                    sp_label.Y = s_height - 2
                    text_align = StringAlignment.Near
                    text_rotate = 90
                Case enumGraphLabelPosition.InsideRightAbove
                    sp_label.X = sp.X - the_font.Height - 1
                    sp_label.Y = 2
                    text_align = StringAlignment.Far
                    text_rotate = 90
                Case enumGraphLabelPosition.InsideRightBelow
                    sp_label.X = sp.X - 1
                    sp_label.Y = 2
                    text_align = StringAlignment.Far
                    text_rotate = 90
                Case Else
                    sp_label.X = 0
                    sp_label.Y = 0
                    text_align = StringAlignment.Near
                    text_rotate = 0
            End Select
        End Sub
        ''' <summary>
        ''' Y-axis labels are never rotated. PrimaryAxis ends 2 pixels left of the plot with Far
        ''' alignment, and SecondaryAxis starts 2 pixels right of the width; both are centred on the
        ''' tick, so a tick at Y 100 with font height 12 gives Y 94. The Above variants sit one font
        ''' height up so the text ends on the tick line, while the Below variants start on it.
        ''' </summary>
        Public Sub CalcLabelPositionY(ByVal sp As Point, ByVal position As enumGraphLabelPosition, ByVal the_font As Font, ByVal s_width As Integer)
            text_rotate = 0
            Select Case position
                Case enumGraphLabelPosition.PrimaryAxis
                    sp_label.X = -2
                    sp_label.Y = CInt(sp.Y - (the_font.Height / 2))
                    text_align = StringAlignment.Far
                Case enumGraphLabelPosition.SecondaryAxis
                    sp_label.X = s_width + 2
                    sp_label.Y = CInt(sp.Y - (the_font.Height / 2))
                    text_align = StringAlignment.Near
                Case enumGraphLabelPosition.InsideLeftAbove
                    sp_label.X = 2
                    sp_label.Y = sp.Y - the_font.Height
                    text_align = StringAlignment.Near
                Case enumGraphLabelPosition.InsideLeftBelow
                    sp_label.X = 2
                    sp_label.Y = sp.Y
                    text_align = StringAlignment.Near
                Case enumGraphLabelPosition.InsideRightAbove
                    sp_label.X = s_width - 2
                    sp_label.Y = sp.Y - the_font.Height
                    text_align = StringAlignment.Far
                Case enumGraphLabelPosition.InsideRightBelow
                    sp_label.X = s_width - 2
                    sp_label.Y = sp.Y
                    text_align = StringAlignment.Far
                Case Else
                    sp_label.X = 0
                    sp_label.Y = 0
                    text_align = StringAlignment.Near
            End Select
        End Sub
    End Structure
    ''' <summary>
    ''' Fixed is the first member, so it is the default mode of a new structTextObject.
    ''' </summary>
    Private Enum enumSmartTextCursorMode
        Fixed
        NewLine
        Tabulated
        SmallSpace
        Paragraph
    End Enum
    Private Structure structDebugTextStyle
        Public fg As Color
        Public font As Font
    End Structure
End Class

''' <summary>
''' A Panel with double buffering turned on in its constructor, which reduces flicker when it
''' repaints.
''' </summary>
Public Class MyPanel
    Inherits Panel
    Sub New()
        Me.DoubleBuffered = True
    End Sub
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
End Class
