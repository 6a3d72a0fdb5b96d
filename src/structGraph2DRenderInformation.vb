Imports WinHound.moduleMathBox

''' <summary>
''' Layout state for one render: the graph size, margins, both axes, and the legend and info panel
''' regions.
''' </summary>
Public Structure structGraph2DRenderInformation
    '
    Public Const LEGEND_HEIGHTR As Integer = 20
    Public Const LEGEND_HEIGHTI As Integer = 13
    Public Const LEGEND_TICKERWIDTH As Integer = 13
    Public Const LEGEND_GAP As Integer = 5
    '
    Public graph_height As Integer 'Box height in pixels
    Public graph_width As Integer 'Box width in pixels
    '
    Public graph_dimentions As structGraph2DDimentions 'Pixels space assigned to each side of graph i.e Margin space.
    '
    Public ri_xaxis As structGraphAxisRenderSettings 'Data relavent to rendering the xaxis.
    Public ri_yaxis As structGraphAxisRenderSettings 'Data relavent to rendering the yaxis.
    '
    Public s_graph_offset As Point
    Public s_graph_midpoint As Point 'Mid point of the plot area.
    Public s_graph_size As Size 'Size of the renderer.
    Public s_graph_rect As Rectangle 'Rectangles that encompass the renderer.
    '
    Public s_graph_plotarea_midpoint As Point 'MidPoint of the plotarea.
    Public s_graph_plotarea_BL As Point 'Bottom left of the plotarea
    Public s_graph_plotarea_TR As Point 'Top right of the plotarea
    '
    Public subtitle_short As String 'Text to be displayed in the subtitle.
    Public subtitle_long As String 'Text to be displayed in the subtitle.
    '
    Public legend_autohide As Boolean 'Hide the legend after a period of inactivity
    Public legend_shown As Boolean 'Does the legend need to be shows
    Public legend_region As Rectangle 'Bounds of the legend
    Public legend_useshortnames As Boolean 'using short names
    '
    Public infopanel_shown As Boolean
    Public infopanel_region As Rectangle
    '
    Public mouse_region As enumGraphMouseRegion
    Public mouse_regionindex As Integer
    '
    Public Function debugText(ByVal xaxis As Boolean) As String
        ' The size and margin lines are always listed. The xaxis flag then picks which single axis
        ' follows.
        Dim t As String = ""
        t = t & "graph_height    = " & graph_height & vbNewLine
        t = t & "graph_width     = " & graph_width & vbNewLine
        '
        t = t & graph_dimentions.debugText
        t = t & "-------------------------------------" & vbNewLine
        '
        If xaxis Then
            t = t & ri_xaxis.DebugText
        Else
            t = t & ri_yaxis.DebugText
        End If
        '
        t = t & "-------------------------------------" & vbNewLine
        '
        Return t
    End Function
    '
    Private Sub BuildSubTitle(ByVal dsc As classDataSeriesCollection)
        ' Both subtitles are rebuilt from empty. They list only enabled series, comma separated,
        ' in collection order, and stay empty when no series is enabled.
        Me.subtitle_short = ""
        Me.subtitle_long = ""
        Dim ds As classDataSeries
        '
        For Each ds In dsc.state_arraylist_ds
            If ds.state_enabled = True Then
                If Me.subtitle_short <> "" Then Me.subtitle_short = Me.subtitle_short & ", "
                Me.subtitle_short = Me.subtitle_short & ds.state_name_short
                If Me.subtitle_long <> "" Then Me.subtitle_long = Me.subtitle_long & ", "
                Me.subtitle_long = Me.subtitle_long & ds.state_name_full
            End If
        Next
    End Sub
    '
    Public Sub DimentionGraph(ByVal g As Graphics, ByVal dsc As classDataSeriesCollection, ByVal font_legend As Font, ByVal width As Integer, ByVal height As Integer, ByVal dimentions As structGraph2DDimentions)
        graph_width = width
        graph_height = height
        graph_dimentions = dimentions
        '
        'The plot area is what the margins leave.
        s_graph_offset = New Point(dimentions.margin_L, dimentions.margin_T)
        s_graph_size = New Size(width - dimentions.margin_L - dimentions.margin_R, height - dimentions.margin_T - dimentions.margin_B)
        s_graph_rect = New Rectangle(s_graph_offset, s_graph_size)
        s_graph_midpoint = New Point(s_graph_size.Width \ 2, s_graph_size.Height \ 2)
        s_graph_plotarea_midpoint = New Point(s_graph_offset.X + s_graph_midpoint.X, s_graph_offset.Y + s_graph_midpoint.Y)
        s_graph_plotarea_BL = New Point(s_graph_rect.Left, s_graph_rect.Bottom)
        s_graph_plotarea_TR = New Point(s_graph_rect.Right, s_graph_rect.Top)
        '
        BuildSubTitle(dsc)
        '
        'The legend is one row in the top margin, just above the plot area. Full names are used
        'while every entry (ticker, name and gap) fits across the plot area.
        legend_shown = Not legend_autohide
        legend_region = New Rectangle(s_graph_offset.X, s_graph_offset.Y - LEGEND_HEIGHTR, s_graph_size.Width, LEGEND_HEIGHTR)
        Dim legend_width As Single = 0
        For Each ds As classDataSeries In dsc.state_arraylist_ds
            legend_width += LEGEND_TICKERWIDTH + g.MeasureString(ds.state_name_full, font_legend).Width + LEGEND_GAP
        Next
        legend_useshortnames = legend_width > legend_region.Width
        '
        'The info panel takes the left third of the plot area, inset by the gap.
        infopanel_region = New Rectangle(s_graph_offset.X + LEGEND_GAP, s_graph_offset.Y + LEGEND_GAP, s_graph_size.Width \ 3, s_graph_size.Height - (2 * LEGEND_GAP))
    End Sub
    '
    Public Sub DimentionAxes(ByVal dsc As classDataSeriesCollection, ByVal axissettings As structGraph2DAxisSettings)
        ' The x axis is sized from the full width and the y axis from the full height of
        ' s_graph_size, not from the plot area inside the margins.
        ri_xaxis.DimentionAxis(dsc, Me.s_graph_size.Width, axissettings.xaxis_settings)
        ri_yaxis.DimentionAxis(dsc, Me.s_graph_size.Height, axissettings.yaxis_settings)
    End Sub
    '
End Structure
