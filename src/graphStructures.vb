''' <summary>
''' As a Structure, a new instance starts with every Boolean False and every number zero, so any
''' default named in these comments holds only once explicitly set.
''' </summary>
Public Structure structGraphAxisSettings

    Dim autorange_minmax As Boolean ' Boolean that states whether the axis range is automatically determined
    Dim autorange_origin As Boolean ' Boolean that states whether the when automatically ranging, always show origin
    Dim gutter_pc As Double ' Graph whitespace ("gutter") allowed as percentage of total graph area
    Dim logscale As Boolean ' axis is a log scale (not really used for linear display)
    ''' <summary>
    ''' Screen limits are in pixels while the seed limits are in data units, so the two pairs are
    ''' not interchangeable.
    ''' </summary>
    Dim ticks_minmax_screen As structMinMaxInteger ' Maximum and minimum axis tick spacing limits (in screen pixels) as integers
    Dim ticks_minmax_seed As structMinMaxInteger ' Maximum and minimum axis tick spacing limits, as actual data range values
    Dim agedcolors As Boolean ' Relates to the line / point colouring. When true the data points are coloured based on the age of the data point along the spectral range. When false each series colour is coloured in turn using the list of available series colours.

    Public Sub Init(ByVal autorange_minmax As Boolean, ByVal autorange_origin As Boolean, ByVal logscale As Boolean, ByVal agedcolors As Boolean)
        Me.autorange_minmax = autorange_minmax
        Me.autorange_origin = autorange_origin
        Me.logscale = logscale
        Me.agedcolors = agedcolors
    End Sub

End Structure

''' <summary>
''' Both axes are held by value, so editing a copy, such as one returned from a property, leaves the
''' stored settings unchanged.
''' </summary>
Public Structure structGraph2DAxisSettings

    Dim xaxis_settings As structGraphAxisSettings
    Dim yaxis_settings As structGraphAxisSettings

End Structure

''' <summary>
''' A zeroed instance means PointsOnly, Solid, Pixel markers, None for both label positions and
''' Color.Empty colours.
''' </summary>
Public Structure structGraphVisualSettingsLine

    Dim colour_label As Color ' colour settings of the graph element label
    Dim colour_line As Color ' colour settings of the graph element line
    Dim label_positionX As enumGraphLabelPosition ' position of the axis string label
    Dim label_positionY As enumGraphLabelPosition ' position of the axis string label
    Dim line_style As enumGraphLineStyle ' sets the default line (or point outline) style of the graph element
    Dim line_format As enumGraphLineFormat ' format: std, points only, solid line, curves, curves+points (default=1 line only)
    Dim line_width As Single ' visual line width (in pixels) of the graph element
    Dim line_markertype As enumGraphMarkerType ' marker type
    Dim line_markersize As Integer ' if markertype <> "pixel", the size (height and width) of marker in pixels

End Structure

Public Structure structGraphVisualSettings

    ' GENERAL

    Dim style_general_usecleartype As Boolean ' if true, the transparent areas of the graph (and text) are rendered with high-quality cleartype (may slow down graphing operations if the surrounding area has a complex background). Best practice would be to set TRUE when using for display purposes only, FALSE for using in report generation or bitmap exports of the graph.

    ' AXIS SETTINGS

    Dim axis_settings As structGraph2DAxisSettings

    ''' <summary>
    ''' Unset fields stay False, zero or Color.Empty, so both show flags start False until assigned.
    ''' </summary>
    Dim show_statistics As Boolean ' Boolean to determine whether basic statistics are to be shown on the graph area (default=true)
    Dim show_userlabels As Boolean ' Boolean to determine whether user labels relating to data points are to be shown within the graph area (default=true)

    Dim colour_graph_scheme As enumGraphColourScheme ' (default=standard) scheme id
    Dim colour_graph_titlemain_FG As Color ' colour settings of the graph element label
    Dim colour_graph_legend_FG As Color ' colour settings of the graph element label
    Dim colour_graph_axistitle_FG As Color ' colour settings of the graph element label
    Dim colour_graph_surround_BK As Color ' colour of the surrounding area of the graph
    Dim colour_graph_plotarea_BK As Color ' colour settings of the graph element label
    Dim colour_graph_passband_BK As Color ' colour settings of the graph element label
    Dim colour_graph_label_BK As Color ' colour settings of the graph element label
    ''' <summary>
    ''' Byte keeps this within 0 to 255, the range of a Color alpha channel, and it is 0 when left
    ''' unset.
    ''' </summary>
    Dim colour_graph_label_BKalpha As Byte ' transparency for colour_graph_label_BK


    ' LINE SETTINGS

    Dim graph_linestyle_fdist As structGraphVisualSettingsLine ' style settings for the fdist graph additional baseline (bottom of screen line)
    Dim graph_linestyle_gridline As structGraphVisualSettingsLine ' linestyle to use for background gridline colour and style
    Dim graph_linestyle_axisline As structGraphVisualSettingsLine ' linestyle to use for colour and style of the axis itself
    Dim graph_linestyle_axistick As structGraphVisualSettingsLine ' linestyle of axis ticks
    Dim graph_linestyle_ylabel As structGraphVisualSettingsLine ' linestyle of labels next to y-axis ticks
    Dim graph_linestyle_yerrorbar As structGraphVisualSettingsLine ' linestyle of labels next to y-axis ticks

    ' SERIES SETTINGS

    Dim series_defaultvisualsettings As structGraphDataSeriesVisualSettings ' the default graph series plotstyle uses these settings, which are applied in turn to each new series as it is added

End Structure
