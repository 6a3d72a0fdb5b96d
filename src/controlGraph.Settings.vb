' Exposes the graph control's settings as properties with category and description attributes, so
' a property grid or the designer can group and explain them. Most properties are plain
' pass-throughs to shared state: flag fields on the control, state_graph_visuals for styling and
' per-series defaults, state_graph_dimentions2D for margins, and the data set's state_ri for panel
' and legend flags. Title and x-axis unit settings work differently: their setters call
' DSCFD_Update methods on state_data_collection, while their getters read the stored fields
' directly. Some setters clamp input to fallback values, and a negative margin resets all four
' margins through each other's setters. The colour setters mark the colour scheme as Custom, and
' setting the main series colour also rewrites the fringe and edge-trim colours.
Imports System.ComponentModel

Partial Public Class controlGraph
    Inherits System.Windows.Forms.UserControl

#Region "mini settings"

    ''' <summary>
    ''' The setter does not write state_title itself; it hands the value to DSCFD_UpdateTitle. The
    ''' getter reads state_dsc_ds.state_title, so what it returns after a set depends on what that
    ''' update method stores.
    ''' </summary>
    <DescriptionAttribute("graph title"), CategoryAttribute(PROPERTYGROUP_GENERAL)> Public Property GraphTitle() As String
        Set(value As String)
            state_data_collection.DSCFD_UpdateTitle(value)
        End Set
        Get
            Return state_data_collection.state_dsc_ds.state_title
        End Get
    End Property

    'set if debug info is allowed
    <CategoryAttribute(PROPERTYGROUP_GENERAL), DescriptionAttribute("allow debug option?")>
    Public Property GraphDebugAllow() As Boolean
        Set(value As Boolean)
            ' The setter only stores the flag and triggers no other call, so any effect comes from
            ' code that reads state_debug_allow later.
            state_debug_allow = value
        End Set
        Get
            Return state_debug_allow
        End Get
    End Property

    <DescriptionAttribute("allow toolbar option?"), CategoryAttribute(PROPERTYGROUP_GENERAL)>
    Property GraphToolbarAllow() As Boolean
        Set(value As Boolean)
            ' Only stores the permission flag; unlike GraphShowToolbar, it does not call
            ' toolToolbarStateUpdate.
            state_toolbar_allow = value
        End Set
        Get
            Return state_toolbar_allow
        End Get
    End Property

    <DescriptionAttribute("show debug panel at start?"), CategoryAttribute(PROPERTYGROUP_GENERAL)> Property GraphDebugShow() As Boolean
        Set(value As Boolean)
            ' Records the start-up preference only; it is separate from GraphDebugAllow and does
            ' not check that debug is allowed.
            state_debug_showpanelatstart = value
        End Set
        Get
            Return state_debug_showpanelatstart
        End Get
    End Property

    <DescriptionAttribute("show toolbar at start?"), CategoryAttribute(PROPERTYGROUP_GENERAL)>
    Property GraphShowToolbarAtStart() As Boolean
        Set(value As Boolean)
            ' Start-up preference only; the live visibility flag is state_graph_toolbar_shown,
            ' which GraphShowToolbar sets.
            state_graph_toolbar_showatstart = value
        End Set
        Get
            Return state_graph_toolbar_showatstart
        End Get
    End Property

    <DescriptionAttribute("show toolbar?"), CategoryAttribute(PROPERTYGROUP_GENERAL)>
    Property GraphShowToolbar() As Boolean
        Set(value As Boolean)
            ' This is the only toolbar setter here that calls toolToolbarStateUpdate, and it does
            ' so after the new flag is stored.
            state_graph_toolbar_shown = value
            toolToolbarStateUpdate()
        End Set
        Get
            Return state_graph_toolbar_shown
        End Get
    End Property

    ''' <summary>
    ''' The Boolean is kept in state_graph_visuals, and the setter also maps it to font_renderhint:
    ''' True gives ClearTypeGridFit and False gives SystemDefault. The getter returns the stored
    ''' Boolean, not the hint.
    ''' </summary>
    <CategoryAttribute(PROPERTYGROUP_GENERAL), DescriptionAttribute("force cleartype rendering for fonts? (NOTE: hits framerate when cursor moved)")> Property GraphRenderUsingCleartype() As Boolean
        Set(value As Boolean)
            state_graph_visuals.style_general_usecleartype = value
            ' The test reads back the field that was just written, so the branch follows the
            ' incoming value.
            If state_graph_visuals.style_general_usecleartype = True Then
                font_renderhint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
            Else
                font_renderhint = Drawing.Text.TextRenderingHint.SystemDefault
            End If
        End Set
        Get
            Return state_graph_visuals.style_general_usecleartype
        End Get
    End Property

    <CategoryAttribute(PROPERTYGROUP_GENERAL), DescriptionAttribute("show stats panel?")> Property GraphShowStatisticsPanel() As Boolean
        Set(value As Boolean)
            ' Stored in state_graph_visuals beside the other display toggles; nothing is redrawn
            ' from here.
            state_graph_visuals.show_statistics = value
        End Set
        Get
            Return state_graph_visuals.show_statistics
        End Get
    End Property

    <DescriptionAttribute("enable frequency distribution analysis"), CategoryAttribute(PROPERTYGROUP_GENERAL)>
    Property GraphEnableFDistAnalysis() As Boolean
        Set(value As Boolean)
            ' Plain flag on the control, kept apart from state_graph_visuals.
            state_graph_fdist_enabled = value
        End Set
        Get
            Return state_graph_fdist_enabled
        End Get
    End Property

    <CategoryAttribute(PROPERTYGROUP_GENERAL), DescriptionAttribute("show user labels?")> Property GraphShowUserLabels() As Boolean
        Set(value As Boolean)
            ' Stored in state_graph_visuals; the setter does not validate or redraw.
            state_graph_visuals.show_userlabels = value
        End Set
        Get
            Return state_graph_visuals.show_userlabels
        End Get
    End Property

    <CategoryAttribute(PROPERTYGROUP_GENERAL), DescriptionAttribute("show info panel?")>
    Property GraphShowInfoPanel() As Boolean
        Set(value As Boolean)
            ' Unlike the stats and label toggles, this flag lives in the data set's state_ri
            ' rather than in state_graph_visuals.
            state_data_collection.state_dsc_ds.state_ri.infopanel_shown = value
        End Set
        Get
            Return state_data_collection.state_dsc_ds.state_ri.infopanel_shown
        End Get
    End Property

    <CategoryAttribute(PROPERTYGROUP_GENERAL), DescriptionAttribute("autohide legend?")> Property GraphLegendAutohide() As Boolean
        Set(value As Boolean)
            ' Also kept in the data set's state_ri, next to infopanel_shown.
            state_data_collection.state_dsc_ds.state_ri.legend_autohide = value
        End Set
        Get
            Return state_data_collection.state_dsc_ds.state_ri.legend_autohide
        End Get
    End Property

    ''' <summary>
    ''' Zero or more is stored as given, with no upper bound. Any negative value resets all four
    ''' margins to their defaults. For example, -1 sets margin_T directly, then assigns the bottom,
    ''' left and right defaults through their own property setters.
    ''' </summary>
    <CategoryAttribute(PROPERTYGROUP_GENERAL), DescriptionAttribute("graph margin: top")> Property GraphDimentionMarginTop() As Integer
        Set(value As Integer)
            If value >= 0 Then
                state_graph_dimentions2D.margin_T = value
            Else
                'revert to default
                state_graph_dimentions2D.margin_T = default_margin_T
                ' These three go through the sibling setters rather than the fields; a default of
                ' zero or more takes the sibling's direct-store branch, so each is written once.
                GraphDimentionMarginBottom = default_margin_B
                GraphDimentionMarginLeft = default_margin_L
                GraphDimentionMarginRight = default_margin_R
            End If
        End Set
        Get
            Return state_graph_dimentions2D.margin_T
        End Get
    End Property

    ''' <summary>
    ''' Same rule as the top margin: zero or more sets margin_B only, and a negative value restores
    ''' all four defaults, with the other three going through their setters.
    ''' </summary>
    <DescriptionAttribute("graph margin: bottom"), CategoryAttribute(PROPERTYGROUP_GENERAL)> Property GraphDimentionMarginBottom() As Integer
        Set(value As Integer)
            If value >= 0 Then
                state_graph_dimentions2D.margin_B = value
            Else
                'revert to default
                GraphDimentionMarginTop = default_margin_T
                state_graph_dimentions2D.margin_B = default_margin_B
                GraphDimentionMarginLeft = default_margin_L
                GraphDimentionMarginRight = default_margin_R
            End If
        End Set
        Get
            Return state_graph_dimentions2D.margin_B
        End Get
    End Property

    ''' <summary>
    ''' Same pattern for margin_L: a value such as 0 changes only this margin, while -5 resets every
    ''' margin.
    ''' </summary>
    <CategoryAttribute(PROPERTYGROUP_GENERAL), DescriptionAttribute("graph margin: left")> Property GraphDimentionMarginLeft() As Integer
        Set(value As Integer)
            If value >= 0 Then
                state_graph_dimentions2D.margin_L = value
            Else
                'revert to default
                GraphDimentionMarginTop = default_margin_T
                GraphDimentionMarginBottom = default_margin_B
                state_graph_dimentions2D.margin_L = default_margin_L
                GraphDimentionMarginRight = default_margin_R
            End If
        End Set
        Get
            Return state_graph_dimentions2D.margin_L
        End Get
    End Property

    ''' <summary>
    ''' Same pattern for margin_R; the right margin itself is written directly, and the other three
    ''' go through their setters.
    ''' </summary>
    <DescriptionAttribute("graph margin: right"), CategoryAttribute(PROPERTYGROUP_GENERAL)> Property GraphDimentionMarginRight() As Integer
        Set(value As Integer)
            If value >= 0 Then
                state_graph_dimentions2D.margin_R = value
            Else
                'revert to default
                GraphDimentionMarginTop = default_margin_T
                GraphDimentionMarginBottom = default_margin_B
                GraphDimentionMarginLeft = default_margin_L
                state_graph_dimentions2D.margin_R = default_margin_R
            End If
        End Set
        Get
            Return state_graph_dimentions2D.margin_R
        End Get
    End Property

    ''' <summary>
    ''' These DataSeries_ properties edit series_defaultvisualsettings, the default look held in
    ''' state_graph_visuals. DefaultValue(0) tells the designer that 0 is the value it need not
    ''' serialise.
    ''' </summary>
    <DescriptionAttribute("data series default: graph type"), System.ComponentModel.DefaultValue(0), CategoryAttribute(PROPERTYGROUP_DATASERIES)>
    Public Property DataSeries_Type() As enumGraphType
        Set(value As enumGraphType)
            state_graph_visuals.series_defaultvisualsettings.series_graphtype = value
        End Set
        Get
            Return state_graph_visuals.series_defaultvisualsettings.series_graphtype
        End Get
    End Property

    <CategoryAttribute(PROPERTYGROUP_DATASERIES), DescriptionAttribute("data series default: line format")>
    Public Property DataSeries_LineFormat() As enumGraphLineFormat
        Set(value As enumGraphLineFormat)
            ' The line format, style and marker type are stored unchecked; only marker size and
            ' width below are range-checked.
            state_graph_visuals.series_defaultvisualsettings.series_linevisualsettings.line_format = value
        End Set
        Get
            Return state_graph_visuals.series_defaultvisualsettings.series_linevisualsettings.line_format
        End Get
    End Property

    <DescriptionAttribute("data series default: line style"), CategoryAttribute(PROPERTYGROUP_DATASERIES)> Public Property DataSeries_LineStyle() As enumGraphLineStyle
        Set(value As enumGraphLineStyle)
            state_graph_visuals.series_defaultvisualsettings.series_linevisualsettings.line_style = value
        End Set
        Get
            Return state_graph_visuals.series_defaultvisualsettings.series_linevisualsettings.line_style
        End Get
    End Property

    <CategoryAttribute(PROPERTYGROUP_DATASERIES), DescriptionAttribute("data series default: datapoint marker style")> Public Property DataSeries_LineMarkerType() As enumGraphMarkerType
        Set(value As enumGraphMarkerType)
            state_graph_visuals.series_defaultvisualsettings.series_linevisualsettings.line_markertype = value
        End Set
        Get
            Return state_graph_visuals.series_defaultvisualsettings.series_linevisualsettings.line_markertype
        End Get
    End Property

    <CategoryAttribute(PROPERTYGROUP_DATASERIES), DescriptionAttribute("data series default: line graph marker size")> Property DataSeries_LineMarkerSize() As Integer
        Set(value As Integer)
            ' Sizes outside 1 to 10 fall back to 2 rather than being clamped. For example, 0 and
            ' 11 both become 2, while 10 is kept.
            If value < 1 Or value > 10 Then
                value = 2
            End If
            state_graph_visuals.series_defaultvisualsettings.series_linevisualsettings.line_markersize = value

        End Set
        Get
            Return state_graph_visuals.series_defaultvisualsettings.series_linevisualsettings.line_markersize
        End Get
    End Property

    <CategoryAttribute(PROPERTYGROUP_DATASERIES), DescriptionAttribute("data series default: line graph line width")> Property DataSeries_LineWidth() As Single
        Set(value As Single)
            ' Widths outside 0.1 to 10 also fall back to 2. For example, 0.05 becomes 2 and 12
            ' becomes 2, while 3.5 is kept.
            If value < 0.1 Or value > 10 Then
                value = 2
            End If
            state_graph_visuals.series_defaultvisualsettings.series_linevisualsettings.line_width = value

        End Set
        Get
            Return state_graph_visuals.series_defaultvisualsettings.series_linevisualsettings.line_width
        End Get
    End Property

    ''' <summary>
    ''' Setting the main colour overwrites the fringe and edge-trim colours with values derived from
    ''' it. To use custom values for those two, set them after this property.
    ''' </summary>
    <CategoryAttribute(PROPERTYGROUP_DATASERIES), DescriptionAttribute("data series default: dataseries colour")> Public Property DataSeries_Colour() As Color
        Set(value As Color)
            ' Each of the four colour setters here switches colour_graph_scheme to Custom before
            ' storing its value.
            state_graph_visuals.colour_graph_scheme = enumGraphColourScheme.Custom
            state_graph_visuals.series_defaultvisualsettings.series_color.state_c1 = value
            'also define colours for edgetrim and chargecap
            DataSeries_ColourBarEdgeTrim = state_graph_visuals.series_defaultvisualsettings.series_color.GradientC1ToTarget(
                                                                    0.5,
                                                                    ColourPlotAreaBackColor, 255, 1)
            ' The fringe comes from ScaleC1 with alpha 255 and 0.1 for the other three arguments.
            ' It is assigned through DataSeries_ColourBarFringe, which writes state_c2.
            DataSeries_ColourBarFringe = state_graph_visuals.series_defaultvisualsettings.series_color.ScaleC1(
                                                                    255,
                                                                    0.1,
                                                                    0.1,
                                                                    0.1)
        End Set
        Get
            Return state_graph_visuals.series_defaultvisualsettings.series_color.state_c1
        End Get
    End Property

    <DescriptionAttribute("data series default: bar fringe colour. 'fringe' refers to the band at the top of a bar denoting min/max for compressed bars. NB: set this to bar color to disable fringe display"), CategoryAttribute(PROPERTYGROUP_DATASERIES)> Public Property DataSeries_ColourBarFringe() As Color
        Set(value As Color)
            state_graph_visuals.colour_graph_scheme = enumGraphColourScheme.Custom
            ' The fringe is slot state_c2 of series_color; DataSeries_Colour also writes this
            ' slot.
            state_graph_visuals.series_defaultvisualsettings.series_color.state_c2 = value
        End Set
        Get
            Return state_graph_visuals.series_defaultvisualsettings.series_color.state_c2
        End Get
    End Property

    <CategoryAttribute(PROPERTYGROUP_DATASERIES), DescriptionAttribute("data series default: bar edge trim. NB: set this to bar color to display trim display")> Public Property DataSeries_ColourBarEdgeTrim() As Color
        Set(value As Color)
            state_graph_visuals.colour_graph_scheme = enumGraphColourScheme.Custom
            ' The edge trim is slot state_c3 of series_color; DataSeries_Colour also writes this
            ' slot.
            state_graph_visuals.series_defaultvisualsettings.series_color.state_c3 = value
        End Set
        Get
            Return state_graph_visuals.series_defaultvisualsettings.series_color.state_c3
        End Get
    End Property

    <DescriptionAttribute("data series default: data label colour"), CategoryAttribute(PROPERTYGROUP_DATASERIES)> Public Property DataSeries_ColourDataLabel() As Color
        Set(value As Color)
            state_graph_visuals.colour_graph_scheme = enumGraphColourScheme.Custom
            ' The label colour lives in the line settings, not in series_color, so
            ' DataSeries_Colour leaves it unchanged.
            state_graph_visuals.series_defaultvisualsettings.series_linevisualsettings.colour_label = value
        End Set
        Get
            Return state_graph_visuals.series_defaultvisualsettings.series_linevisualsettings.colour_label
        End Get
    End Property

    <DescriptionAttribute("data series default: yaxis error bars?"), CategoryAttribute(PROPERTYGROUP_DATASERIES)> Public Property DataSeries_YAxisErrorBars() As Boolean
        Set(value As Boolean)
            ' Only the show flag; the percentage is held separately in series_errorbars_pc.
            state_graph_visuals.series_defaultvisualsettings.series_errorbars_show = value
        End Set
        Get
            Return state_graph_visuals.series_defaultvisualsettings.series_errorbars_show
        End Get
    End Property

    <CategoryAttribute(PROPERTYGROUP_DATASERIES), DescriptionAttribute("data series default: yaxis error bar percentage (%)")> Public Property DataSeries_YAxisErrorBarPC() As Double
        Set(value As Double)
            ' Out-of-range percentages fall back to 0, not to the nearer bound. For example, -5
            ' becomes 0. A NaN fails both comparisons and is stored unchanged.
            If value < 0 Or value > 100 Then
                value = 0
            End If
            state_graph_visuals.series_defaultvisualsettings.series_errorbars_pc = value
        End Set
        Get
            Return state_graph_visuals.series_defaultvisualsettings.series_errorbars_pc
        End Get
    End Property

    ''' <summary>
    ''' The x-axis settings follow the title's pattern. Writes go through a DSCFD_Update method on
    ''' state_data_collection, and reads come straight from state_ri.ri_xaxis. These setters do no
    ''' range checks of their own.
    ''' </summary>
    <CategoryAttribute(PROPERTYGROUP_XAXIS), DescriptionAttribute("x-axis title")> Public Property GraphXAxisTitle() As String
        Set(value As String)
            state_data_collection.DSCFD_UpdateXAxisTitle(value)
        End Set
        Get
            Return state_data_collection.state_dsc_ds.state_ri.ri_xaxis.s_axistitle
        End Get
    End Property

    <CategoryAttribute(PROPERTYGROUP_XAXIS), DescriptionAttribute("x-axis unit base prefix")>
    Public Property GraphXAxisUnitBasePrefix() As enumUnitPrefix
        Set(value As enumUnitPrefix)
            ' The base prefix, the min and max scaled prefixes and the preferred prefix are four
            ' separate fields, each with its own update method. Nothing here checks that min,
            ' preferred and max are in order.
            state_data_collection.DSCFD_UpdateXAxisBaseUnits(value)
        End Set
        Get
            Return state_data_collection.state_dsc_ds.state_ri.ri_xaxis.units_prefix_base
        End Get
    End Property

    <DescriptionAttribute("x-axis min scaled unit"), CategoryAttribute(PROPERTYGROUP_XAXIS)> Public Property GraphXAxisUnitScaleMin() As enumUnitPrefix
        Set(value As enumUnitPrefix)
            state_data_collection.DSCFD_UpdateXAxisScaledUnitsMin(value)
        End Set
        Get
            Return state_data_collection.state_dsc_ds.state_ri.ri_xaxis.units_prefix_min
        End Get
    End Property

    <DescriptionAttribute("x-axis max scaled unit"), CategoryAttribute(PROPERTYGROUP_XAXIS)> Public Property GraphXAxisUnitScaleMax() As enumUnitPrefix
        Set(value As enumUnitPrefix)
            state_data_collection.DSCFD_UpdateXAxisScaledUnitsMax(value)
        End Set
        Get
            Return state_data_collection.state_dsc_ds.state_ri.ri_xaxis.units_prefix_max
        End Get
    End Property

    <CategoryAttribute(PROPERTYGROUP_XAXIS), DescriptionAttribute("x-axis preferred display unit")> Public Property GraphXAxisUnitDisplayPrefix() As enumUnitPrefix
        Set(value As enumUnitPrefix)
            state_data_collection.DSCFD_UpdateXAxisPreferredUnits(value)
        End Set
        Get
            Return state_data_collection.state_dsc_ds.state_ri.ri_xaxis.units_prefix_preferred
        End Get
    End Property

    <DescriptionAttribute("x-axis unit postfix"), CategoryAttribute(PROPERTYGROUP_XAXIS)> Public Property GraphXAxisUnitPostfix() As String
        Set(value As String)
            ' The postfix string is passed through unchanged; an empty or Nothing value is not
            ' filtered here.
            state_data_collection.DSCFD_UpdateXAxisUnitPostfix(value)
        End Set
        Get
            Return state_data_collection.state_dsc_ds.state_ri.ri_xaxis.s_unitpostfix
        End Get
    End Property

    <System.ComponentModel.Description("factor applied to all datapoints, useful for converting between two relative unit types (eg Bq and Cu)"), CategoryAttribute(PROPERTYGROUP_XAXIS)> Public Property GraphXAxisUnitFactor() As Double
        Set(value As Double)
            ' The factor is passed on without a check here, so a zero or negative factor reaches
            ' DSCFD_UpdateXAxisFactor as given.
            state_data_collection.DSCFD_UpdateXAxisFactor(value)
        End Set
        Get
            Return state_data_collection.state_dsc_ds.state_ri.ri_xaxis.v_factor
        End Get
    End Property

    <CategoryAttribute(PROPERTYGROUP_XAXIS), DescriptionAttribute("offset applied to all datapoints")> Public Property GraphXAxisUnitOffset() As Double
        Set(value As Double)
            ' The offset is handed to DSCFD_UpdateXAxisOffset, a separate method from the one for
            ' the factor.
            state_data_collection.DSCFD_UpdateXAxisOffset(value)
        End Set
        Get
            Return state_data_collection.state_dsc_ds.state_ri.ri_xaxis.v_offset
        End Get
    End Property

    <DescriptionAttribute("show origin on xaxis?"), CategoryAttribute(PROPERTYGROUP_XAXIS)> Public Property GraphXAxisShowOrigin() As Boolean
        Set(value As Boolean)
            ' From here the x-axis properties are display settings in
            ' state_graph_visuals.axis_settings, not in the data set, so no DSCFD call is
            ' involved.
            state_graph_visuals.axis_settings.xaxis_settings.autorange_origin = value
        End Set
        Get
            Return state_graph_visuals.axis_settings.xaxis_settings.autorange_origin
        End Get
    End Property

    <CategoryAttribute(PROPERTYGROUP_XAXIS), DescriptionAttribute("aged colors for xaxis databars?")> Public Property GraphXAxisAgedColours() As Boolean
        Set(value As Boolean)
            ' Stored as a plain flag in xaxis_settings.
            state_graph_visuals.axis_settings.xaxis_settings.agedcolors = value
        End Set
        Get
            Return state_graph_visuals.axis_settings.xaxis_settings.agedcolors
        End Get
    End Property

    <DescriptionAttribute("autorange xaxis? NOTE: overridden by passband setting"), CategoryAttribute(PROPERTYGROUP_XAXIS)> Public Property GraphXAxisAutorange() As Boolean
        Set(value As Boolean)
            ' Only the flag is stored; the description says passband overrides it, but no such
            ' override happens in this setter.
            state_graph_visuals.axis_settings.xaxis_settings.autorange_minmax = value
        End Set
        Get
            Return state_graph_visuals.axis_settings.xaxis_settings.autorange_minmax
        End Get
    End Property

    <CategoryAttribute(PROPERTYGROUP_XAXIS), DescriptionAttribute("xaxis gutter space specified as percentage of graph visible area. used in passband and normal display modes. lower gutter disabled in log scale mode")> Public Property GraphXAxisGutter() As Double
        Set(value As Double)
            ' Values from 0 to DEBUG_AR_GUTTER_MAX inclusive are kept, and anything else becomes
            ' 10. For example, -1 gives 10. Unlike the error-bar percentage, a NaN fails the test
            ' and is also replaced by 10.
            If value >= 0 And value <= DEBUG_AR_GUTTER_MAX Then
                state_graph_visuals.axis_settings.xaxis_settings.gutter_pc = value
            Else
                state_graph_visuals.axis_settings.xaxis_settings.gutter_pc = 10
            End If
        End Set
        Get
            Return state_graph_visuals.axis_settings.xaxis_settings.gutter_pc
        End Get
    End Property

    <DescriptionAttribute("make x-axis log scale?"), CategoryAttribute(PROPERTYGROUP_XAXIS)> Public Property GraphXAxisLogScale() As Boolean
        Set(value As Boolean)
            ' Stored as a plain flag alongside the other x-axis settings; the setter does not
            ' touch the gutter value.
            state_graph_visuals.axis_settings.xaxis_settings.logscale = value
        End Set
        Get
            Return state_graph_visuals.axis_settings.xaxis_settings.logscale
        End Get
    End Property

#End Region

End Class
