' Holds the graph control's designer-visible settings and its public data API, and connects them
' to two shared state holders. state_graph_visuals holds appearance and axis tick ranges, and
' state_data_collection holds series data and y-axis render information. Y-axis title, unit,
' factor and offset setters pass through DSCFD_Update methods on the collection, while most other
' setters store straight into state. The constructor builds the collection, label list, colour
' tables and default line styles, and the Load handler then applies colours, fills the series
' lists and sets the statistics panel state. Appending or updating values only invalidates the
' panels; each Paint handler re-renders its collection's bitmap at the panel's current size and
' copies it to the screen, in grayscale when the control is disabled.
Partial Public Class controlGraph
    Inherits System.Windows.Forms.UserControl

    '''<summary>
    ''' used during gdrawGraph2D for labelling the dX, samples, etc below each of the axis
    '''</summary>
    ''' 
    Private font_legend As New Font("Verdana", 10, FontStyle.Regular, GraphicsUnit.Pixel)
    ''' <summary>
    ''' Sized in pixels through GraphicsUnit.Pixel, so text keeps the same pixel height whatever the
    ''' display DPI.
    ''' </summary>
    Private font_normal As New Font("Verdana", 10, FontStyle.Regular, GraphicsUnit.Pixel)
    Private font_bold As New Font("Verdana", 10, FontStyle.Bold, GraphicsUnit.Pixel)
    ''' <summary>
    ''' The title font is the only one larger than 10 pixels; all four fonts share the Verdana
    ''' family.
    ''' </summary>
    Private font_title As New Font("Verdana", 14, FontStyle.Bold, GraphicsUnit.Pixel)

#Region "designervars"

#End Region

#Region "Properties"


    ''' <summary>
    ''' Values of 0 or below are replaced by 120 rather than rejected, so setting -5 stores 120. Any
    ''' positive value is stored as given, with no check against the matching Max.
    ''' </summary>
    <System.ComponentModel.Category(PROPERTYGROUP_XAXIS)> _
    <System.ComponentModel.Description("set x-axis autoscale graphheight min pixels")> _
     Public Property GraphXAxisAutoScaleGraphHeightMin As Integer
        Get
            Return state_graph_visuals.axis_settings.xaxis_settings.ticks_minmax_screen.Min
        End Get

        Set(ByVal value As Integer)
            If value > 0 Then
                state_graph_visuals.axis_settings.xaxis_settings.ticks_minmax_screen.Min = value
            Else
                state_graph_visuals.axis_settings.xaxis_settings.ticks_minmax_screen.Min = 120
            End If
        End Set

    End Property


    ''' <summary>
    ''' Uses the same guard as the minimum, with 300 as the fallback; setting 0 stores 300.
    ''' </summary>
    <System.ComponentModel.Category(PROPERTYGROUP_XAXIS)> _
    <System.ComponentModel.Description("set xaxis autoscale graphheight max pixels")> _
    Public Property GraphXAxisAutoScaleGraphHeightMax As Integer
        Get
            Return state_graph_visuals.axis_settings.xaxis_settings.ticks_minmax_screen.Max
        End Get

        Set(ByVal value As Integer)
            If value > 0 Then
                state_graph_visuals.axis_settings.xaxis_settings.ticks_minmax_screen.Max = value
            Else
                state_graph_visuals.axis_settings.xaxis_settings.ticks_minmax_screen.Max = 300
            End If
        End Set

    End Property


    ''' <summary>
    ''' Only values above 2 are accepted. Values of 2 or below fall back to 5, so setting 2 stores 5
    ''' while 3 is kept.
    ''' </summary>
    <System.ComponentModel.Category(PROPERTYGROUP_XAXIS)> _
     <System.ComponentModel.Description("set x-axis autoscale tickseed min")> _
  Public Property GraphXAxisAutoScaleTickSeedMin As Integer
        Get
            Return state_graph_visuals.axis_settings.xaxis_settings.ticks_minmax_seed.Min
        End Get

        Set(ByVal value As Integer)
            If value > 2 Then
                state_graph_visuals.axis_settings.xaxis_settings.ticks_minmax_seed.Min = value
            Else
                state_graph_visuals.axis_settings.xaxis_settings.ticks_minmax_seed.Min = 5
            End If
        End Set

    End Property

    ''' <summary>
    ''' Uses the same guard as the seed minimum but falls back to 11; setting 1 stores 11.
    ''' </summary>
    <System.ComponentModel.Category(PROPERTYGROUP_XAXIS)> _
      <System.ComponentModel.Description("set x-axis autoscale tickseed max")> _
    Public Property GraphXAxisAutoScaleTickSeedMax As Integer
        Get
            Return state_graph_visuals.axis_settings.xaxis_settings.ticks_minmax_seed.Max
        End Get

        Set(ByVal value As Integer)
            If value > 2 Then
                state_graph_visuals.axis_settings.xaxis_settings.ticks_minmax_seed.Max = value
            Else
                state_graph_visuals.axis_settings.xaxis_settings.ticks_minmax_seed.Max = 11
            End If
        End Set

    End Property


    ''' <summary>
    ''' Stored on the x-axis render information of the main data collection rather than in
    ''' state_graph_visuals.
    ''' </summary>
    <System.ComponentModel.Category(PROPERTYGROUP_XAXIS)> _
      <System.ComponentModel.Description("x-axis dimention display type")> _
      Public Property GraphXAxisDimentionType As enumGraphDimentionType
        Get
            Return state_data_collection.state_dsc_ds.state_ri.ri_xaxis.units_type
        End Get
        Set(ByVal value As enumGraphDimentionType)
            state_data_collection.state_dsc_ds.state_ri.ri_xaxis.units_type = value
        End Set
    End Property


    ''' <summary>
    ''' Written straight into the fixed min/max of the main collection's y-axis render information,
    ''' without a DSCFD_Update call and without a redraw.
    ''' </summary>
    <System.ComponentModel.Category(PROPERTYGROUP_YAXIS)> _
    <System.ComponentModel.Description("minimum y-axis value. this overrides any auto ranged minimum value")> _
    Public Property GraphYAxisMin As Double
        Get
            Return state_data_collection.state_dsc_ds.state_ri.ri_yaxis.v_minmax_fixed.Min
        End Get
        Set(ByVal value As Double)
            state_data_collection.state_dsc_ds.state_ri.ri_yaxis.v_minmax_fixed.Min = value
        End Set
    End Property

    ''' <summary>
    ''' The setter does not compare this value with GraphYAxisMin, so a Max below Min is stored as
    ''' given.
    ''' </summary>
    <System.ComponentModel.Category(PROPERTYGROUP_YAXIS)> _
     <System.ComponentModel.Description("maximum y-axis value. this overrides any auto ranged maximum value")> _
     Public Property GraphYAxisMax As Double
        Get
            Return state_data_collection.state_dsc_ds.state_ri.ri_yaxis.v_minmax_fixed.Max
        End Get
        Set(ByVal value As Double)
            state_data_collection.state_dsc_ds.state_ri.ri_yaxis.v_minmax_fixed.Max = value
        End Set
    End Property


    ''' <summary>
    ''' The getter reads the stored title, but the setter hands the value to DSCFD_UpdateYAxisTitle
    ''' so the collection applies it, instead of assigning the field itself.
    ''' </summary>
    <System.ComponentModel.Category(PROPERTYGROUP_YAXIS)> _
     <System.ComponentModel.Description("y-axis title")> _
     Public Property GraphYAxisTitle As String
        Get
            Return state_data_collection.state_dsc_ds.state_ri.ri_yaxis.s_axistitle
        End Get
        Set(ByVal value As String)
            Call state_data_collection.DSCFD_UpdateYAxisTitle(value)
        End Set
    End Property


    ''' <summary>
    ''' Each unit-prefix property from here on reads its own field of ri_yaxis but is set through a
    ''' dedicated DSCFD_UpdateYAxis method on the collection.
    ''' </summary>
    <System.ComponentModel.Category(PROPERTYGROUP_YAXIS)> _
  <System.ComponentModel.Description("y-axis unit base prefix")> _
  Public Property GraphYAxisUnitBasePrefix() As enumUnitPrefix
        Get
            Return state_data_collection.state_dsc_ds.state_ri.ri_yaxis.units_prefix_base
        End Get
        Set(ByVal prefix As enumUnitPrefix)
            Call state_data_collection.DSCFD_UpdateYAxisBaseUnits(prefix)
        End Set
    End Property

    <System.ComponentModel.Category(PROPERTYGROUP_YAXIS)> _
       <System.ComponentModel.Description("y-axis min scaled unit")> _
       Public Property GraphYAxisUnitScaleMin() As enumUnitPrefix
        Get
            Return state_data_collection.state_dsc_ds.state_ri.ri_yaxis.units_prefix_min
        End Get
        Set(ByVal prefix As enumUnitPrefix)
            Call state_data_collection.DSCFD_UpdateYAxisScaledUnitsMin(prefix)
        End Set
    End Property

    <System.ComponentModel.Category(PROPERTYGROUP_YAXIS)> _
       <System.ComponentModel.Description("y-axis max scaled unit")> _
       Public Property GraphYAxisUnitScaleMax() As enumUnitPrefix
        Get
            Return state_data_collection.state_dsc_ds.state_ri.ri_yaxis.units_prefix_max
        End Get
        Set(ByVal prefix As enumUnitPrefix)
            Call state_data_collection.DSCFD_UpdateYAxisScaledUnitsMax(prefix)
        End Set
    End Property

    <System.ComponentModel.Category(PROPERTYGROUP_YAXIS)> _
       <System.ComponentModel.Description("y-axis preferred display unit")> _
       Public Property GraphYAxisUnitDisplayPrefix() As enumUnitPrefix
        Get
            Return state_data_collection.state_dsc_ds.state_ri.ri_yaxis.units_prefix_preferred
        End Get
        Set(ByVal prefix As enumUnitPrefix)
            Call state_data_collection.DSCFD_UpdateYAxisPreferredUnits(prefix)
        End Set
    End Property

    <System.ComponentModel.Category(PROPERTYGROUP_YAXIS)> _
     <System.ComponentModel.Description("y-axis unit postfix")> _
     Public Property GraphYAxisUnitPostfix As String
        Get
            Return state_data_collection.state_dsc_ds.state_ri.ri_yaxis.s_unitpostfix
        End Get
        Set(ByVal value As String)
            Call state_data_collection.DSCFD_UpdateYAxisUnitPostfix(value)
        End Set
    End Property


    ''' <summary>
    ''' The getter returns v_factor as it was left by DSCFD_UpdateYAxisFactor.
    ''' </summary>
    <System.ComponentModel.Category(PROPERTYGROUP_YAXIS)> _
       <System.ComponentModel.Description("factor applied to all datapoints, useful for converting between two relative unit types (eg Bq and Cu)")> _
    Public Property GraphYAxisUnitFactor() As Double
        Get
            Return state_data_collection.state_dsc_ds.state_ri.ri_yaxis.v_factor
        End Get
        Set(ByVal factor As Double)
            Call state_data_collection.DSCFD_UpdateYAxisFactor(factor)
        End Set
    End Property


    ''' <summary>
    ''' The setter's parameter is named factor, but the value goes to DSCFD_UpdateYAxisOffset and is
    ''' read back from v_offset.
    ''' </summary>
    <System.ComponentModel.Category(PROPERTYGROUP_YAXIS)> _
     <System.ComponentModel.Description("offset applied to all datapoints")> _
    Public Property GraphYAxisUnitOffset() As Double
        Get
            Return state_data_collection.state_dsc_ds.state_ri.ri_yaxis.v_offset
        End Get
        Set(ByVal factor As Double)
            Call state_data_collection.DSCFD_UpdateYAxisOffset(factor)
        End Set
    End Property


    ''' <summary>
    ''' Kept in the visual axis settings, separate from the collection's render information that
    ''' holds the y-axis min and max.
    ''' </summary>
    <System.ComponentModel.Category(PROPERTYGROUP_YAXIS)> _
     <System.ComponentModel.Description("show origin on yaxis?")> _
 Public Property GraphYAxisShowOrigin As Boolean
        Get
            Return state_graph_visuals.axis_settings.yaxis_settings.autorange_origin
        End Get
        Set(ByVal value As Boolean)
            state_graph_visuals.axis_settings.yaxis_settings.autorange_origin = value
        End Set
    End Property


    ''' <summary>
    ''' Shares yaxis_settings with GraphYAxisShowOrigin. Only the flag is stored here and no range
    ''' is recomputed.
    ''' </summary>
    <System.ComponentModel.Category(PROPERTYGROUP_YAXIS)> _
     <System.ComponentModel.Description("autorange yaxis? NOTE: overridden by passband setting")> _
 Public Property GraphYAxisAutorange As Boolean
        Get
            Return state_graph_visuals.axis_settings.yaxis_settings.autorange_minmax
        End Get
        Set(ByVal value As Boolean)
            state_graph_visuals.axis_settings.yaxis_settings.autorange_minmax = value
        End Set
    End Property


    ''' <summary>
    ''' Accepts 0 up to DEBUG_AR_GUTTER_MAX inclusive; anything outside, such as -1, stores 10. VB's
    ''' And evaluates both comparisons, which makes no difference with these plain reads.
    ''' </summary>
    <System.ComponentModel.Category(PROPERTYGROUP_YAXIS)> _
      <System.ComponentModel.Description("yaxis gutter space specified as percentage of graph visible area. used in passband and normal display modes. lower gutter disabled in log scale mode")> _
Public Property GraphYAxisGutter As Double
        Get
            Return state_graph_visuals.axis_settings.yaxis_settings.gutter_pc
        End Get
        Set(ByVal value As Double)
            If value >= 0 And value <= DEBUG_AR_GUTTER_MAX Then
                state_graph_visuals.axis_settings.yaxis_settings.gutter_pc = value
            Else
                state_graph_visuals.axis_settings.yaxis_settings.gutter_pc = 10
            End If
        End Set
    End Property


    ''' <summary>
    ''' Only the flag is stored; no redraw is requested.
    ''' </summary>
    <System.ComponentModel.Category(PROPERTYGROUP_YAXIS)> _
        <System.ComponentModel.Description("make y-axis log scale?")> _
  Public Property GraphYAxisLogScale As Boolean
        Get
            Return state_graph_visuals.axis_settings.yaxis_settings.logscale
        End Get
        Set(ByVal value As Boolean)
            state_graph_visuals.axis_settings.yaxis_settings.logscale = value
        End Set

    End Property


    ''' <summary>
    ''' This is the y-axis counterpart of the x-axis screen-range property, with the same fallbacks:
    ''' non-positive input stores 120 here and 300 for the Max property.
    ''' </summary>
    <System.ComponentModel.Category(PROPERTYGROUP_YAXIS)> _
     <System.ComponentModel.Description("set yaxis autoscale graphheight min pixels")> _
    Public Property GraphYAxisAutoScaleGraphHeightMin As Integer
        Get
            Return state_graph_visuals.axis_settings.yaxis_settings.ticks_minmax_screen.Min
        End Get

        Set(ByVal value As Integer)
            If value > 0 Then
                state_graph_visuals.axis_settings.yaxis_settings.ticks_minmax_screen.Min = value
            Else
                state_graph_visuals.axis_settings.yaxis_settings.ticks_minmax_screen.Min = 120
            End If
        End Set

    End Property


    <System.ComponentModel.Category(PROPERTYGROUP_YAXIS)> _
     <System.ComponentModel.Description("set yaxis autoscale graphheight max pixels")> _
    Public Property GraphYAxisAutoScaleGraphHeightMax As Integer
        Get
            Return state_graph_visuals.axis_settings.yaxis_settings.ticks_minmax_screen.Max
        End Get

        Set(ByVal value As Integer)
            If value > 0 Then
                state_graph_visuals.axis_settings.yaxis_settings.ticks_minmax_screen.Max = value
            Else
                state_graph_visuals.axis_settings.yaxis_settings.ticks_minmax_screen.Max = 300
            End If
        End Set

    End Property


    ''' <summary>
    ''' Seed values above 2 are kept; 2 or less stores 5 here and 11 for the Max property below.
    ''' </summary>
    <System.ComponentModel.Category(PROPERTYGROUP_YAXIS)> _
         <System.ComponentModel.Description("set yaxis autoscale tickseed min")> _
         Public Property GraphYAxisAutoScaleTickSeedMin As Integer
        Get
            Return state_graph_visuals.axis_settings.yaxis_settings.ticks_minmax_seed.Min
        End Get

        Set(ByVal value As Integer)
            If value > 2 Then
                state_graph_visuals.axis_settings.yaxis_settings.ticks_minmax_seed.Min = value
            Else
                state_graph_visuals.axis_settings.yaxis_settings.ticks_minmax_seed.Min = 5
            End If
        End Set

    End Property

    <System.ComponentModel.Category(PROPERTYGROUP_YAXIS)> _
         <System.ComponentModel.Description("set yaxis autoscale tickseed max")> _
         Public Property GraphYAxisAutoScaleTickSeedMax As Integer
        Get
            Return state_graph_visuals.axis_settings.yaxis_settings.ticks_minmax_seed.Max
        End Get

        Set(ByVal value As Integer)
            If value > 2 Then
                state_graph_visuals.axis_settings.yaxis_settings.ticks_minmax_seed.Max = value
            Else
                state_graph_visuals.axis_settings.yaxis_settings.ticks_minmax_seed.Max = 11
            End If
        End Set

    End Property


    ''' <summary>
    ''' The flag lives on the collection's y-axis render information next to pb_minmax, not in the
    ''' visual settings.
    ''' </summary>
    <ComponentModel.Category(PROPERTYGROUP_PASSBAND)> _
     <System.ComponentModel.Description("auto range the y-axis to passband? (NB: This setting overrides any other y-axis autoranging)")> _
         Public Property GraphPassbandEnabled As Boolean
        Get
            Return state_data_collection.state_dsc_ds.state_ri.ri_yaxis.pb_active
        End Get
        Set(ByVal value As Boolean)
            state_data_collection.state_dsc_ds.state_ri.ri_yaxis.pb_active = value
        End Set
    End Property

    ''' <summary>
    ''' Neither passband setter checks its value against the other bound.
    ''' </summary>
    <System.ComponentModel.Category(PROPERTYGROUP_PASSBAND)> _
    <System.ComponentModel.Description("minimum y-axis passband value")> _
    Public Property GraphPassbandMin As Double
        Get
            Return state_data_collection.state_dsc_ds.state_ri.ri_yaxis.pb_minmax.Min
        End Get
        Set(ByVal value As Double)
            state_data_collection.state_dsc_ds.state_ri.ri_yaxis.pb_minmax.Min = value
        End Set
    End Property

    <ComponentModel.Category(PROPERTYGROUP_PASSBAND)> _
    <System.ComponentModel.Description("maximum y-axis passband value")> _
    Public Property GraphPassbandMax As Double
        Get
            Return state_data_collection.state_dsc_ds.state_ri.ri_yaxis.pb_minmax.Max
        End Get
        Set(ByVal value As Double)
            state_data_collection.state_dsc_ds.state_ri.ri_yaxis.pb_minmax.Max = value
        End Set
    End Property

    ''' <summary>
    ''' The setter stores the scheme, lets toolStyleColourSchemeChange update state_graph_visuals
    ''' from it, copies the surround colour to the container and requests a redraw. It is the only
    ''' colour setter in this file that calls gdrawRedraw.
    ''' </summary>
    <ComponentModel.Category(PROPERTYGROUP_COLOURS)> _
    <ComponentModel.Description("graph colour scheme")> _
    <ComponentModel.DefaultValue(enumGraphColourScheme.Metro_Flat)> _
   Public Property Colour_Scheme() As enumGraphColourScheme
        Get
            Return state_graph_visuals.colour_graph_scheme
        End Get
        Set(ByVal value As enumGraphColourScheme)
            state_graph_visuals.colour_graph_scheme = value
            ' The order matters: the scheme must update colour_graph_surround_BK before
            ' formColourChangeEvent reads it.
            Call toolStyleColourSchemeChange(state_graph_visuals, value)
            Call formColourChangeEvent()
            Call gdrawRedraw()
        End Set
    End Property

    ''' <summary>
    ''' Any manual colour marks the scheme Custom, so Colour_Scheme no longer reports a preset. This
    ''' setter also pushes the new colour to the container at once.
    ''' </summary>
    <ComponentModel.Category(PROPERTYGROUP_COLOURS)> _
  <ComponentModel.Description("graph surround colour")> _
  Public Property ColourControlBackColor As Color
        Get
            Return state_graph_visuals.colour_graph_surround_BK
        End Get
        Set(ByVal GRAPHSURROUNDBACKCOLOR As Color)
            state_graph_visuals.colour_graph_scheme = enumGraphColourScheme.Custom
            state_graph_visuals.colour_graph_surround_BK = GRAPHSURROUNDBACKCOLOR
            Call formColourChangeEvent()
        End Set
    End Property

    ''' <summary>
    ''' Marks the scheme Custom and stores the colour. Nothing is redrawn here, so the change
    ''' appears on the next paint.
    ''' </summary>
    <ComponentModel.Category(PROPERTYGROUP_COLOURS)> _
  <ComponentModel.Description("plot area background")> _
      Public Property ColourPlotAreaBackColor As Color
        Get
            Return state_graph_visuals.colour_graph_plotarea_BK
        End Get
        Set(ByVal value As Color)
            state_graph_visuals.colour_graph_scheme = enumGraphColourScheme.Custom
            state_graph_visuals.colour_graph_plotarea_BK = value


        End Set
    End Property

    <ComponentModel.Category(PROPERTYGROUP_COLOURS)> _
  <ComponentModel.Description("pass band background")> _
         Public Property ColourPassZone As Color
        Get
            Return state_graph_visuals.colour_graph_passband_BK
        End Get
        Set(ByVal value As Color)
            state_graph_visuals.colour_graph_scheme = enumGraphColourScheme.Custom
            state_graph_visuals.colour_graph_passband_BK = value
        End Set
    End Property

    <ComponentModel.Category(PROPERTYGROUP_COLOURS)> _
 <ComponentModel.Description("axis title text colour")> _
     Public Property ColourTextAxisTitleForeColor() As Color
        Get
            Return state_graph_visuals.colour_graph_axistitle_FG
        End Get
        Set(ByVal value As Color)
            state_graph_visuals.colour_graph_scheme = enumGraphColourScheme.Custom
            state_graph_visuals.colour_graph_axistitle_FG = value

        End Set
    End Property

    <ComponentModel.Category(PROPERTYGROUP_COLOURS)> _
<ComponentModel.Description("axis lines")> _
     Public Property ColourAxisLines() As Color
        Get
            Return state_graph_visuals.graph_linestyle_axisline.colour_line
        End Get
        Set(ByVal value As Color)
            state_graph_visuals.colour_graph_scheme = enumGraphColourScheme.Custom
            state_graph_visuals.graph_linestyle_axisline.colour_line = value

        End Set
    End Property

    <ComponentModel.Category(PROPERTYGROUP_COLOURS)> _
  <ComponentModel.Description("tick marks")> _
     Public Property ColourAxisTicks() As Color
        Get
            Return state_graph_visuals.graph_linestyle_axistick.colour_line
        End Get
        Set(ByVal value As Color)
            state_graph_visuals.colour_graph_scheme = enumGraphColourScheme.Custom
            state_graph_visuals.graph_linestyle_axistick.colour_line = value

        End Set
    End Property

    ''' <summary>
    ''' The ylabel line style, including this colour, is read from graph_linestyle_ylabel; formNew
    ''' sets only its style and width.
    ''' </summary>
    <ComponentModel.Category(PROPERTYGROUP_COLOURS)> _
     <ComponentModel.Description("ylabel line color. Note that default ylabel line style settings are used during control init")> _
  Public Property ColourYLabelLineColor() As Color
        Get
            Return state_graph_visuals.graph_linestyle_ylabel.colour_line
        End Get
        Set(ByVal value As Color)
            state_graph_visuals.colour_graph_scheme = enumGraphColourScheme.Custom
            state_graph_visuals.graph_linestyle_ylabel.colour_line = value

        End Set
    End Property

    <ComponentModel.Category(PROPERTYGROUP_COLOURS)> _
     <ComponentModel.Description("ylabel label text color. Note that default ylabel line style settings are used during control init")> _
     Public Property ColourYLabelLabelColor() As Color
        Get
            Return state_graph_visuals.graph_linestyle_ylabel.colour_label
        End Get
        Set(ByVal value As Color)
            state_graph_visuals.colour_graph_scheme = enumGraphColourScheme.Custom
            state_graph_visuals.graph_linestyle_ylabel.colour_label = value

        End Set
    End Property


    <ComponentModel.Category(PROPERTYGROUP_COLOURS)> _
<ComponentModel.Description("grid lines")> _
  Public Property ColourGridLines() As Color
        Get
            Return state_graph_visuals.graph_linestyle_gridline.colour_line
        End Get
        Set(ByVal value As Color)
            state_graph_visuals.colour_graph_scheme = enumGraphColourScheme.Custom
            state_graph_visuals.graph_linestyle_gridline.colour_line = value

        End Set
    End Property

    ''' <summary>
    ''' Writes the label colour to the axis line, tick and grid line styles together, while the
    ''' getter reports only the axis line's value.
    ''' </summary>
    <ComponentModel.Category(PROPERTYGROUP_COLOURS)> _
 <ComponentModel.Description("axis label FG colour. applies to axislines, gridlines and ticks...")> _
 Public Property ColourTextAxisLabelForeColor As Color
        Get
            Return state_graph_visuals.graph_linestyle_axisline.colour_label
        End Get
        Set(ByVal value As Color)
            state_graph_visuals.colour_graph_scheme = enumGraphColourScheme.Custom
            state_graph_visuals.graph_linestyle_axisline.colour_label = value
            state_graph_visuals.graph_linestyle_axistick.colour_label = value
            state_graph_visuals.graph_linestyle_gridline.colour_label = value

        End Set
    End Property

    <ComponentModel.Category(PROPERTYGROUP_COLOURS)> _
    <ComponentModel.Description("graph title FG colour")> _
      Public Property ColourTextGraphTitleForeColor As Color
        Get
            Return state_graph_visuals.colour_graph_titlemain_FG
        End Get
        Set(ByVal value As Color)
            state_graph_visuals.colour_graph_scheme = enumGraphColourScheme.Custom
            state_graph_visuals.colour_graph_titlemain_FG = value

        End Set
    End Property


    <ComponentModel.Category(PROPERTYGROUP_COLOURS)> _
    <ComponentModel.Description("graph legend FG colour")> _
    Public Property ColourTextGraphLegendForeColor As Color
        Get
            Return state_graph_visuals.colour_graph_legend_FG
        End Get
        Set(ByVal value As Color)
            state_graph_visuals.colour_graph_scheme = enumGraphColourScheme.Custom
            state_graph_visuals.colour_graph_legend_FG = value

        End Set
    End Property

    ''' <summary>
    ''' Unlike the other colour setters, this one and the alpha setter below leave
    ''' colour_graph_scheme unchanged.
    ''' </summary>
    <ComponentModel.Category(PROPERTYGROUP_COLOURS)> _
 <ComponentModel.Description("graph label background")> _
 Public Property ColourTextGraphLabelBackground As Color
        Get
            Return state_graph_visuals.colour_graph_label_BK
        End Get
        Set(ByVal value As Color)
            state_graph_visuals.colour_graph_label_BK = value
        End Set
    End Property


    ''' <summary>
    ''' The Byte type keeps the alpha within 0 to 255 without a range check.
    ''' </summary>
    <ComponentModel.Category(PROPERTYGROUP_COLOURS)> _
   <ComponentModel.Description("graph label background alpha")> _
   Public Property ColourTextGraphLabelBackgroundAlpha As Byte
        Get
            Return state_graph_visuals.colour_graph_label_BKalpha
        End Get
        Set(ByVal value As Byte)
            state_graph_visuals.colour_graph_label_BKalpha = value
        End Set
    End Property


    <ComponentModel.Category(PROPERTYGROUP_COLOURS)> _
  <ComponentModel.Description("yerrorbar line color")> _
      Public Property ColourYErrorBarLineColor() As Color
        Get
            Return state_graph_visuals.graph_linestyle_yerrorbar.colour_line
        End Get
        Set(ByVal value As Color)
            state_graph_visuals.colour_graph_scheme = enumGraphColourScheme.Custom
            state_graph_visuals.graph_linestyle_yerrorbar.colour_line = value

        End Set
    End Property

#End Region

    ''' <summary>
    ''' formNew assigns menu_context to Field_MainPanelDB and Field_StatisticsPanelDB, which exist
    ''' only after InitializeComponent has run.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        Call formNew()
    End Sub

    ''' <summary>
    ''' Creates the objects the rest of this file dereferences, such as state_data_collection. It
    ''' therefore has to finish before any data method, collection-backed property setter or paint
    ''' handler runs.
    ''' </summary>
    Private Sub formNew()
        pct_system = New ProfessionalColorTable
        ' Darkens only the start of the status strip gradient. gmathColorAdjust scales R, G and B
        ' by 0.75 and leaves alpha alone, so a channel of 200 becomes 150.
        pct_statusstrip = New GraphColorTableCustomStatusStrip(gmathColorAdjust(pct_system.StatusStripGradientBegin, 0, -0.25, -0.25, -0.25), pct_system.StatusStripGradientEnd)

        ' Every data method and both paint handlers go through this collection: its state_dsc_ds
        ' feeds the main panel and its state_dsc_fd feeds the statistics panel.
        state_data_collection = New classDataSeriesCollectionWithFDist("Collection")
        state_userlabels = New GraphLabelCollection

        ' Both panels share one context menu.
        Field_MainPanelDB.ContextMenuStrip = menu_context
        Field_StatisticsPanelDB.ContextMenuStrip = menu_context

        ' style_general_usecleartype is evaluated once, here in the constructor.
        If state_graph_visuals.style_general_usecleartype Then
            font_renderhint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Else
            font_renderhint = Drawing.Text.TextRenderingHint.SystemDefault
        End If

        ' Start-up visibility of the debug panel and toolbar is copied from the showatstart
        ' settings before debugInit, debugUpdatePanel and toolToolbarStateUpdate run.
        state_debug_panelshown = state_debug_showpanelatstart

        state_graph_toolbar_shown = state_graph_toolbar_showatstart

        state_debug_simulation = False
        state_debug_simulation_index = 0

        ' The gdata append and update methods skip all work while this flag is True, so it must
        ' start False for data to arrive.
        state_debug_disabled = False ' use this one to debug this entire graph control. state_debug_panelshown is used to control debugpanel visibility

        Call debugInit()
        Call debugUpdatePanel()

        Call toolToolbarStateUpdate()

        ' Only style and width are set for these four styles; their colours come from the scheme
        ' or the colour properties.
        state_graph_visuals.graph_linestyle_gridline.line_style = enumGraphLineStyle.Dots
        state_graph_visuals.graph_linestyle_gridline.line_width = 1

        state_graph_visuals.graph_linestyle_axisline.line_style = enumGraphLineStyle.Solid
        state_graph_visuals.graph_linestyle_axisline.line_width = 1

        state_graph_visuals.graph_linestyle_axistick.line_style = enumGraphLineStyle.Solid
        state_graph_visuals.graph_linestyle_axistick.line_width = 1

        state_graph_visuals.graph_linestyle_ylabel.line_style = enumGraphLineStyle.Dashes
        state_graph_visuals.graph_linestyle_ylabel.line_width = 1

        ' The fdist style alone gets fixed colours here: black lines and red labels.
        state_graph_visuals.graph_linestyle_fdist.colour_line = Color.Black
        state_graph_visuals.graph_linestyle_fdist.colour_label = Color.Red
        state_graph_visuals.graph_linestyle_fdist.line_style = enumGraphLineStyle.Dots
        state_graph_visuals.graph_linestyle_fdist.line_width = 1

    End Sub
    ''' <summary>
    ''' Property values set by a host form's designer are applied after the constructor, so work
    ''' that depends on them, such as GraphShowStatisticsPanel, is deferred to Load.
    ''' </summary>
    Private Sub controlGraph_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call formLoad()

    End Sub

    ''' <summary>
    ''' The surround colour is applied first, then toolStyleBackup runs, then the series lists are
    ''' filled, and finally the statistics panel is set to match GraphShowStatisticsPanel.
    ''' </summary>
    Private Sub formLoad()
        Call formColourChangeEvent()
        Call toolStyleBackup()
        Call dsPopulateLists()
        Call toolStatsChangeState(GraphShowStatisticsPanel)

    End Sub
    ''' <summary>
    ''' Only the container's back colour is updated here.
    ''' </summary>
    Private Sub formColourChangeEvent()
        _scGraphAndDebug.BackColor = state_graph_visuals.colour_graph_surround_BK
    End Sub

    ''' <summary>
    ''' lighten or darken a colour by applying the specified factor to the argb componentes. The factor is relative to the channels current value
    ''' </summary>
    Private Function gmathColorAdjust(ByVal original As Color, _
                                         ByVal adjust_a As Double, _
                                         ByVal adjust_r As Double, _
                                         ByVal adjust_g As Double, _
                                         ByVal adjust_b As Double) As Color
        ' Each factor is relative: 0 keeps a channel, -0.25 scales it to 75% and 0.5 to 150%. For
        ' example, R=200 with 0.5 gives 300, which the checks below cap at 255.
        Dim channel_a As Double = original.A * (1.0 + adjust_a)
        Dim channel_r As Double = original.R * (1.0 + adjust_r)
        Dim channel_g As Double = original.G * (1.0 + adjust_g)
        Dim channel_b As Double = original.B * (1.0 + adjust_b)

        ' Only the upper bound is capped, so factors must be -1 or above for every channel to stay
        ' at 0 or more.
        If channel_a > Byte.MaxValue Then
            channel_a = Byte.MaxValue
        End If

        If channel_r > Byte.MaxValue Then
            channel_r = Byte.MaxValue
        End If

        If channel_g > Byte.MaxValue Then
            channel_g = Byte.MaxValue
        End If

        If channel_b > Byte.MaxValue Then
            channel_b = Byte.MaxValue
        End If

        ' CInt rounds halves to even, so a channel of 127.5 becomes 128 and 126.5 becomes 126.
        Return Color.FromArgb(CInt(channel_a), CInt(channel_r), CInt(channel_g), CInt(channel_b))
    End Function

    ''' <summary>
    ''' Treats each step of enumUnitPrefix as a factor of 1000 and walks the supplied prefix one
    ''' step at a time until it equals the wanted one. If supplied is two steps above wanted, 0.003
    ''' becomes 0.003 × 1000 × 1000 = 3.
    ''' </summary>
    Private Function gmathConvertUnits(ByVal value As Double, ByVal units_supplied As enumUnitPrefix, ByVal units_wanted As enumUnitPrefix) As Double
        Dim v As Double = value

        ' If any exception is raised during the loops, the input is returned unscaled.
        Try

            If units_supplied > units_wanted Then

                ' Moving to a smaller prefix needs a larger number, so the value is multiplied;
                ' one step down turns 2.5 into 2500.
                While units_supplied > units_wanted
                    v = v * 1000
                    units_supplied -= 1
                End While

            Else

                ' This branch also handles equal prefixes: the loop does not run and the value
                ' comes back unchanged. One step up turns 2500 into 2.5.
                While (units_supplied < units_wanted)
                    v = v / 1000
                    units_supplied += 1
                End While

            End If

        Catch ex As Exception
            v = value

        End Try

        Return v
    End Function

#Region "gdata"

    ''' <summary>
    ''' Returns the defaults that the shorter gdataAddSeries overload applies, so a caller can start
    ''' from them and pass modified settings to the longer overload.
    ''' </summary>
    Public Function gdataGetDefaultDataSeriesVisualSettings() As structGraphDataSeriesVisualSettings
        Return state_graph_visuals.series_defaultvisualsettings
    End Function

    ''' <summary>
    ''' Delegates using the default visual settings. The longer overload already runs
    ''' dsPopulateLists, and this one calls it again afterwards.
    ''' </summary>
    Public Sub gdataAddSeries(ByVal shortname As String, ByVal fullname As String, ByVal maxsize As Integer, ByVal maxsize_fdist As Integer, ByVal enabled As Boolean, ByVal disabled_stats As Boolean)
        Call gdataAddSeries(shortname, fullname, maxsize, maxsize_fdist, state_graph_visuals.series_defaultvisualsettings, enabled, disabled_stats)
        Call dsPopulateLists()

    End Sub
    ''' <summary>
    ''' Series are always added as NotSorted whatever the caller passes, and dsPopulateLists runs
    ''' after every addition.
    ''' </summary>
    Public Sub gdataAddSeries(ByVal shortname As String, ByVal fullname As String, ByVal maxsize As Integer, ByVal maxsize_fdist As Integer, ByVal visuals As structGraphDataSeriesVisualSettings, ByVal enabled As Boolean, ByVal disabled_stats As Boolean)
        state_data_collection.DSCFD_AddDataSeries(shortname, fullname, maxsize, maxsize_fdist, enumGraphDPSortExpression.NotSorted, visuals, enabled, disabled_stats)

        Call dsPopulateLists()

    End Sub
    ''' <summary>
    ''' Forwards straight to the main collection's x-axis histogram sizing; no redraw is requested.
    ''' </summary>
    Public Sub gdataUpdateHistogramWindow(ByVal samples As Integer, ByVal samplepersecond As Integer)
        state_data_collection.state_dsc_ds.DSC_UpdateXAxisHistogramSize(samples, samplepersecond)

    End Sub

    ''' <summary>
    ''' Appends a time-stamped value to the series at that index through a Try method, passes
    ''' state_graph_fdist_enabled with it, and queues a repaint. Nothing happens while
    ''' state_debug_disabled is True.
    ''' </summary>
    Public Sub gdataAppendNewValue(ByVal series As Integer, ByVal value As Double, ByVal datestamp As DateTime, ByVal notes As String)
        If Not state_debug_disabled Then
            state_data_collection.DSCFD_TryAppendHistogramValue(series, value, datestamp, notes, state_graph_fdist_enabled)
            Call gdrawRedraw()
        End If

    End Sub
    ''' <summary>
    ''' Behaves like the overload above with empty notes.
    ''' </summary>
    Public Sub gdataAppendNewValue(ByVal series As Integer, ByVal value As Double, ByVal datestamp As DateTime)
        If Not state_debug_disabled Then
            state_data_collection.DSCFD_TryAppendHistogramValue(series, value, datestamp, "", state_graph_fdist_enabled)
            Call gdrawRedraw()
        End If

    End Sub
    ''' <summary>
    ''' Stores an explicit x value instead of a datestamp, using DSCFD_TryAppendValue rather than
    ''' the histogram append.
    ''' </summary>
    Public Sub gdataAppendNewValueXY(ByVal series As Integer, ByVal xvalue As Double, ByVal yvalue As Double, ByVal notes As String)
        If Not state_debug_disabled Then
            state_data_collection.DSCFD_TryAppendValue(series, xvalue, yvalue, notes, state_graph_fdist_enabled)
            Call gdrawRedraw()
        End If

    End Sub
    ''' <summary>
    ''' Replaces the y value at an existing x index instead of appending a new point.
    ''' </summary>
    Public Sub gdataUpdateValueXIndex(ByVal series As Integer, ByVal xindex As Integer, ByVal yvalue As Double)
        If Not state_debug_disabled Then
            state_data_collection.DSCFD_TryUpdateValueXIndex(series, xindex, yvalue, state_graph_fdist_enabled)
            Call gdrawRedraw()
        End If

    End Sub

    Public Function gdataGetSeriesTitleFull(ByVal index As Integer) As String
        Dim ds As classDataSeries
        ' The fallback names the index: index 7 with no matching series returns "Unknown Data
        ' Series [7]".
        Dim s As String = "Unknown Data Series [" & index & "]"

        ds = state_data_collection.DSCFD_TryGetDataSeriesByIndex(index)

        If ds IsNot Nothing Then
            s = ds.state_name_full
        End If

        Return s
    End Function
    ''' <summary>
    ''' Returns False and changes nothing when no series has that index. No redraw follows a rename.
    ''' </summary>
    Public Function gdataSetSeriesTitleFull(ByVal index As Integer, ByVal newvalue As String) As Boolean
        Dim ds As classDataSeries

        ds = state_data_collection.DSCFD_TryGetDataSeriesByIndex(index)

        If ds IsNot Nothing Then
            ds.state_name_full = newvalue
            Return True
        End If

        Return False
    End Function
    ''' <summary>
    ''' A missing index reads as disabled, the same result as a series that exists but is switched
    ''' off.
    ''' </summary>
    Public Function gdataIsSeriesEnabled(ByVal series As Integer) As Boolean
        Dim ds As classDataSeries = state_data_collection.DSCFD_TryGetDataSeriesByIndex(series)

        If ds IsNot Nothing Then
            Return ds.state_enabled
        End If

        Return False
    End Function
    ''' <summary>
    ''' Reads v_minmax, the range held in the main collection's render information, not
    ''' v_minmax_fixed as set by GraphYAxisMax.
    ''' </summary>
    Public Function gdataGetYmax() As Double
        Return state_data_collection.state_dsc_ds.state_ri.ri_yaxis.v_minmax.Max

    End Function

#End Region

#Region "Draw"

    ''' <summary>
    ''' Only invalidates, so several appends before the next paint lead to one render. The
    ''' statistics panel is skipped while GraphShowStatisticsPanel is False.
    ''' </summary>
    Public Sub gdrawRedraw()

        Field_MainPanelDB.Invalidate()
        If GraphShowStatisticsPanel Then Field_StatisticsPanelDB.Invalidate()

    End Sub
    Private Sub Field_GraphPanelDB_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)

    End Sub

    '''<summary> your basic paint event..
    ''' paints the current bitmap onto the form. Note: bitmaps are copied implicitly</summary>
    Private Sub Field_MainPanelDB_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Field_MainPanelDB.Paint
        ' The bitmap is rebuilt on every paint at the panel's current size, using the main
        ' collection, the shared axis settings and the dY dimension.
        Call gdrawGraph2DBitmap(state_data_collection.state_dsc_ds, Field_MainPanelDB.Width, Field_MainPanelDB.Height, state_graph_visuals.axis_settings, enumGraphDimention.dY)
        Call debugUpdateRenderTextbox(Field_DebugMainRenderInfo, state_data_collection.state_dsc_ds.state_ri, debugMainRI_X.Checked)


        ' A disabled control shows the same bitmap through a grayscale draw.
        If Not Me.Enabled Then
            GraphicBoxDrawImageUnscaledGrayscale(e.Graphics, state_data_collection.state_dsc_ds.state_bitmap)
        Else
            ' Drawn at 0,0 without scaling, because the bitmap was just rendered at the panel's
            ' own size.
            e.Graphics.DrawImageUnscaled(state_data_collection.state_dsc_ds.state_bitmap, 0, 0)
        End If

        Call debugUpdateMainTextbox()

    End Sub

    Private Sub Field_StatisticsPanelDB_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Field_StatisticsPanelDB.Paint
        ' Without a cursor series, the handler returns before rendering or drawing anything.
        If state_data_collection.state_dsc_ds.state_cursor_ds Is Nothing Then
            Exit Sub
        End If

        ' Only the cursor series is enabled in the fdist collection before rendering, so this
        ' panel is tied to whichever series holds the cursor.
        state_data_collection.state_dsc_fd.DSC_EnableSingleDSByIndex(state_data_collection.state_dsc_ds.state_cursor_ds.state_id)

        ' The axis settings are built fresh on each paint instead of using
        ' state_graph_visuals.axis_settings, so the axis properties above do not reach this panel.
        Dim settingsX As New structGraph2DAxisSettings

        settingsX.xaxis_settings.Init(True, False, False, True)
        settingsX.yaxis_settings.Init(True, True, False, True)

        ' Rendered along dX, unlike the main panel, which renders along dY.
        Call gdrawGraph2DBitmap(state_data_collection.state_dsc_fd, Field_StatisticsPanelDB.Width, Field_StatisticsPanelDB.Height, settingsX, enumGraphDimention.dX)
        Call debugUpdateRenderTextbox(Field_DebugStatsRenderInfo, state_data_collection.state_dsc_fd.state_ri, debugStatsRI_X.Checked)

        If Not Me.Enabled Then
            GraphicBoxDrawImageUnscaledGrayscale(e.Graphics, state_data_collection.state_dsc_fd.state_bitmap)
        Else
            e.Graphics.DrawImageUnscaled(state_data_collection.state_dsc_fd.state_bitmap, 0, 0)
        End If

    End Sub

    ''' <summary>
    ''' Writes only when the debug panel is shown and field_debug_update is checked; otherwise the
    ''' box keeps its previous text. The xaxis flag is passed straight through to ri.debugText.
    ''' </summary>
    Private Sub debugUpdateRenderTextbox(ByVal rtb As RichTextBox, ByVal ri As structGraph2DRenderInformation, ByVal xaxis As Boolean)
        Dim s As String

        s = ""

        If state_debug_panelshown And field_debug_update.Checked Then
            s = s & ri.debugText(xaxis)
            rtb.Text = s
        End If

    End Sub
#End Region

End Class
