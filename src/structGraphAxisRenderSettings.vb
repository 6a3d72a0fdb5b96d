Option Explicit On

Imports System.Math
Imports WinHound.moduleMathBox

Partial Public Structure structGraphAxisRenderSettings
    '
    Private Const unitprefix_values As String = "yzafpnµm kMGTPEZY"
    ''' <summary>
    ''' Prefix letters are indexed by the enumUnitPrefix value, from 0 at the smallest to 16 at the
    ''' largest. Index 8 is a space, which Trim removes, so base units show with no prefix letter.
    ''' The scaling loops keep the prefix within these bounds.
    ''' </summary>
    Private Const unitprefix_indexmin As Integer = 0
    Private Const unitprefix_indexmid As Integer = 8
    Private Const unitprefix_indexmax As Integer = 16
    Private Const unitprefix_min As enumUnitPrefix = enumUnitPrefix.yocto 'min=-24 yocto
    Private Const unitprefix_max As enumUnitPrefix = enumUnitPrefix.yotta 'max=+24 yotta
    '
    '------------------------------------|----------------------------------------------------------------------------------------------------
    '   Contructor Inputs                V   Description
    '------------------------------------|----------------------------------------------------------------------------------------------------
    Public s_axistitle As String '        String  [Initialised in new()]. Title that will be shown for this axis in all cases.
    Public s_unitpostfix As String '      String  Text displayed after the units e.g. "Hz" or "Sec" or "dB" [Initialised in new()].
    Public s_pixelsize As Integer '       Integer Actual size of the axis in pixels.
    '------------------------------------|----------------------------------------------------------------------------------------------------
    '   Enumerators                      V   Description
    '------------------------------------|----------------------------------------------------------------------------------------------------
    Public v_dimention As enumGraphDimention 'Time, Frequency, Amplitude etc.
    '------------------------------------|----------------------------------------------------------------------------------------------------
    '   Resolved Values                  V   Description
    '------------------------------------|----------------------------------------------------------------------------------------------------
    Public v_minmax_fixed As structMinMaxDouble '   Fixed as added by xaxis_min, yaxis_max property etc.
    ''' <summary>
    ''' v_minmax is scaled as value * v_factor + v_offset. A new structure holds factor 0, which
    ''' collapses both ends onto the offset, so UpdateMXC has to set a factor before DimentionAxis.
    ''' </summary>
    Public v_factor As Double '                     Scale factor added by xaxis_factor, yaxis_factor property etc.
    Public v_offset As Double '                     Scale offset added by xaxis_offset, yaxis_offset property etc.
    Public v_base_minmax As structMinMaxDouble '    Using MIN/MAX of base units used by units_prefix_base e.g. exa 1-999, kilo 1000-999000 etc.
    Public histogram_size As TimeSpan '             Only property that has a passthrough to DataSeriesCollection
    '
    Public units_type As enumGraphDimentionType '   NUMERIC row or DATETIME row.
    Public units_prefix_base As enumUnitPrefix '    Base unit prefix before any scaling occurs
    Public units_prefix_min As enumUnitPrefix '     Smallest SI unit prefix used in this graph.
    Public units_prefix_max As enumUnitPrefix '     Highest SI unit prefix used in this graph.
    Public units_prefix_preferred As enumUnitPrefix 'User requested SI unit prefix.
    '
    Public scale_prefix As enumUnitPrefix '         Unit prefix after scaling.
    ''' <summary>
    ''' Multiplies raw values into the displayed prefix: divided by 1000 for each step up and
    ''' multiplied by 1000 for each step down.
    ''' </summary>
    Public scale_factor As Double 'Scaling factor used to scale (upwards or downwards).
    Public scale_stringformat As String '           ToString() format i.e. "0.0" Number of decimals
    '
    '-----------------------------------------------------------------------------------------
    '   Passband :: VISIBLE TRIMMING OF DATA ONTO AXIS.
    '-----------------------------------------------------------------------------------------
    Public pb_active As Boolean 'TRUE-passband limits applied to axis.
    Public pb_minmax As structMinMaxDouble
    '
    '-----------------------------------------------------------------------------------------
    '   DISPLAY :: PIXEL BY PIXEL INFORMATION ABOUT HOW TO PROJECT DATA ONTO THE GRAPH.
    '-----------------------------------------------------------------------------------------
    Public v_barwidth As Double 'Width of data bars in pixels.
    Public v_bars As Long '      Number of data bars.
    Public v_minmax As structMinMaxDouble 'All dataseries max/min including passband and gutter limits.
    '
    '-----------------------------------------------------------------------------------------
    '   TICKS :: MAJOR-SCALE GRID-LINES
    '-----------------------------------------------------------------------------------------
    Public tick_success As Boolean 'Ticker calculation succeeded.
    Public tick_seed As Integer 'Initial guide to how many tickers required based on user input in pixels.
    '
    Public tick_size_raw As Double 'Ticker absolute divisions (may have trailing decimals).
    Public tick_size_snapped As Double 'Ticker absolute divisions snapped to nearest 1 0.5 0.25 0.2 0.1.
    Public tick_decade As Double 'Ticker magnitude correct to 1s, 10s, 100s, 100us etc.
    Public tick_ratio_raw As Double 'Ticker sub-decades.
    Public tick_ratio_snapped As Double 'Ticker sub-decades.
    ''' <summary>
    ''' Held in unscaled units. Multiply by scale_factor before display, as DebugText does.
    ''' </summary>
    Public tick_first As Double '                The first ticker on axis, snapped to nearest tick_size_snapped and value is CORRECT BEFORE scaling!
    '
    Public Function DebugText() As String
        ' Tick size and first tick are shown in scaled units with their prefix. Every other value
        ' is raw.
        Dim t As String = ""
        t = t & "axis_title      = " & s_axistitle & vbNewLine
        t = t & "axis_dimention  = " & v_dimention.ToString & vbNewLine
        t = t & "axis_pixels     = " & s_pixelsize & vbNewLine
        t = t & "min             = " & v_minmax.Min & vbNewLine
        t = t & "max             = " & v_minmax.Max & vbNewLine
        t = t & "range           = " & v_minmax.Range & vbNewLine
        t = t & "tick_seed       = " & tick_seed & vbNewLine
        t = t & "tick_size       = " & tick_size_snapped * scale_factor & " " & strAxisUnitsScaled() & vbNewLine
        t = t & "tick_first      = " & tick_first * scale_factor & " " & strAxisUnitsScaled() & vbNewLine
        t = t & "tick_success    = " & tick_success & vbNewLine
        t = t & "tick_decade     = " & tick_decade & vbNewLine
        t = t & "tick_size_raw   = " & tick_size_raw & vbNewLine
        t = t & "tick_ratio_raw  = " & tick_ratio_raw & vbNewLine
        t = t & "tick_ratio_snap = " & tick_ratio_snapped & vbNewLine
        t = t & "base_min        = " & v_base_minmax.Min.ToString("E") & vbNewLine
        t = t & "base_max        = " & v_base_minmax.Max.ToString("E") & vbNewLine
        t = t & "base_MXC        = [" & v_factor & "]X + [" & v_offset & "]" & vbNewLine
        t = t & "units_base      = " & units_prefix_base & " (" & units_prefix_base.ToString & " " & s_unitpostfix & ")" & vbNewLine
        t = t & "units_min       = " & units_prefix_min & " (" & units_prefix_min.ToString & " " & s_unitpostfix & ")" & vbNewLine
        t = t & "units_max       = " & units_prefix_max & " (" & units_prefix_max.ToString & " " & s_unitpostfix & ")" & vbNewLine
        t = t & "scale_unit      = " & scale_prefix & " (" & scale_prefix.ToString & ")" & vbNewLine
        t = t & "scale_factor    = " & scale_factor & vbNewLine
        t = t & "mca_bars        = " & v_bars & vbNewLine
        t = t & "mca_barwidth    = " & v_barwidth & vbNewLine
        Return t
    End Function
    '
    Public Sub Init(ByVal axistitle As String, ByVal dimention As enumGraphDimention, ByVal dimention_type As enumGraphDimentionType, ByVal unitprefix_base As enumUnitPrefix, ByVal unitprefix_preferred As enumUnitPrefix, ByVal unitpostfix As String)
        'For raw imaging.
        Init(axistitle, dimention, dimention_type, unitprefix_base, unitprefix_min, unitprefix_max, unitprefix_preferred, unitpostfix)
    End Sub
    '
    Public Sub Init(ByVal axistitle As String, ByVal dimention As enumGraphDimention, ByVal dimention_type As enumGraphDimentionType, ByVal unitprefix_base As enumUnitPrefix, ByVal unitprefix_min As enumUnitPrefix, ByVal unitprefix_max As enumUnitPrefix, ByVal unitprefix_preferred As enumUnitPrefix, ByVal unitpostfix As String)
        s_axistitle = axistitle
        v_dimention = dimention
        units_type = dimention_type
        UpdateBaseUnits(unitprefix_base)
        units_prefix_min = unitprefix_min
        units_prefix_max = unitprefix_max
        units_prefix_preferred = unitprefix_preferred
        s_unitpostfix = unitpostfix
        UpdateMXC(1.0, 0.0)
    End Sub
    '
    Public Sub UpdateMXC(ByVal mx As Double, ByVal c As Double)
        ' Takes effect at the next DimentionAxis. An axis that has already been dimensioned keeps
        ' its old range.
        v_factor = mx
        v_offset = c
    End Sub
    '
    Private Function strAxisUnitsScaled() As String
        '-------------------------------------------------------------------------------------------------------------------------------
        'RETURNS JUST THE UNITS i.e. M(ega)s(econd)
        '-------------------------------------------------------------------------------------------------------------------------------
        Dim t As String
        Dim e As Exception
        '
        Try
            ' The prefix value is used directly as a character index. A value outside 0..16 makes
            ' Substring throw, and "?" replaces the prefix letter.
            t = unitprefix_values.Substring(scale_prefix, 1).Trim & s_unitpostfix
        Catch e
            t = "?" & s_unitpostfix
        End Try
        '
        Return t
    End Function
    '
    Public Function strAxisTitleAndUnitsScaled() As String
        '-------------------------------------------------------------------------------------------------------------------------------
        'RETURNS TITLE AND UNITS i.e. Tidal Level (millimeters)
        '-------------------------------------------------------------------------------------------------------------------------------
        Dim t As String = strAxisUnitsScaled() '<- UNITS ONLY.
        '
        If t <> "" Then
            ' Units come back empty only for the plain prefix with no postfix, so no empty
            ' brackets are shown.
            Return s_axistitle & " (" & t & ")" '<- TITLE AND UNITS.
        Else
            Return s_axistitle '<- TITLE ONLY.
        End If
    End Function
    '
    Public Function strValueScaled(ByVal v As Double, ByVal withunits As Boolean) As String
        '-------------------------------------------------------------------------------------------------------------------------------
        '   WITHUNITS
        '       FALSE   RETURN SCALED VALUE ONLY
        '       TRUE    RETURNS SCALE VALUE AND UNIT i.e. "10 Hz" or "125 mSec"
        '--------------------------------------------------------------------------------------------------------
        '   TICKER DIVSION MUST ALWAYS BE SNAPPED TO NOMINAL VALUES eg. 10.0ms kHz 1.0 GHz's etc.
        '   So if ANY value returns decimal point or units eg "1232" or .0137mGauss
        '   Then this function has failed.
        '-------------------------------------------------------------------------------------------------------------------------------
        Dim dt As DateTime
        Dim t As String
        Dim e As Exception
        '
        '
        Select Case units_type
            '---------------------------------------------------------------------------------------------------
            Case enumGraphDimentionType.Time
                Try
                    If v >= 0.0 Then
                        ' On Time axes, v is taken as DateTime ticks of 100 ns and shown as a long
                        ' time of day only. The date and scale_factor are ignored. Values past
                        ' DateTime.MaxValue.Ticks throw and show "<?>".
                        dt = New DateTime(v)
                        t = dt.ToLongTimeString()
                    Else
                        dt = New DateTime(Abs(v))
                        t = dt.ToLongTimeString() & " BC"
                    End If
                Catch e
                    t = "<?>"
                End Try
                '---------------------------------------------------------------------------------------------------
            Case Else
                ' Other axes are scaled to the chosen prefix and use the format picked by
                ' TryAutoScaleUnits, so DimentionAxis must run before labels are made.
                t = (v * scale_factor).ToString(scale_stringformat)
                If withunits = True Then
                    t = t & " " & strAxisUnitsScaled()
                End If
                '---------------------------------------------------------------------------------------------------
        End Select
        '---------------------------------------------------------------------------------------------------
        '---------------------------------------------------------------------------------------------------
        '---------------------------------------------------------------------------------------------------
        Return t
        '---------------------------------------------------------------------------------------------------
    End Function
    '
    Public Sub UpdateBaseUnits(ByVal newunits As enumUnitPrefix)
        units_prefix_base = newunits
        ' The base range spans the whole prefix table around the base. For example, base 8 gives
        ' Min 1E-24 and Max 1E+27.
        v_base_minmax.Min = 1000 ^ (0 - newunits)
        v_base_minmax.Max = 1000 ^ (unitprefix_indexmax - newunits + 1)
    End Sub
    '
    Private Function TryCalcDecadeFromAbsValue(ByVal abs_value As Double) As Double
        '-------------------------------------------------------------------------------------------
        '   VALUE   DESIRED DECADE
        '   1.1     1
        '   1.0     1
        '   0.10    0.1
        '   0.47    0.1
        '   0.9     1
        '   9.9     10
        '-------------------------------------------------------------------------------------------
        Dim decade_index As Integer = 0
        '
        Try
            ' Returns the smallest power of ten not below the value, so value / decade always lies
            ' in (0.1, 1]. 0.0667 gives 0.1, 1.0 gives 1, 1.1 gives 10, and 250 gives 1000.
            ' Negative values skip both loops and give 1. The only caller passes a positive size
            ' because it first checks that Range > 0.
            If abs_value >= 0 Then
                '
                If abs_value >= 1.0 Then
                    'Need to move up a DECADE
                    Do While abs_value > (10 ^ decade_index) : decade_index += 1 : Loop
                Else
                    'Need to move DOWN a DECADE
                    Do While abs_value <= (10 ^ (decade_index - 1)) : decade_index -= 1 : Loop
                End If
                '
            End If
            '
        Catch e As Exception
            ' Any failure falls back to a decade of 1.
            decade_index = 0
        End Try
        'Now factor in our power.
        Return (10 ^ decade_index)
        '
    End Function
    '
    Private Function RatioSnap(ByVal ratio_raw As Double, ByVal decade As Double) As Double
        '----------------------------------------------------------------------------------------------------------------------
        '   Decade      Will Snap Down to  Will Snap Up to  Up/Down
        '   1K          0.300kHz           0.600kHz         0.500kHz
        '   1K          0.477kHz           0.5500kHz        0.500kHz
        '   1K          0.500kHz           1.000kHz         1.000kHz
        '   1K          0.700kHz           1.000kHz         1.000kHz
        '   1K          0.850kHz           1.000kHz         1.000kHz
        '   1K          0.999kHz           1.000Hz          1.000Hz
        '   1K          1.000kHz           1.000kHz         "STAY THERE!"
        '   1K          1.400kHz           2.000kHz         2.000kHz
        '
        '   100         30.0Hz            60.0Hz            50.0Hz
        '   100         47.7Hz            50.00Hz           50.0Hz
        '   100         50.0Hz            100.0Hz           100.0Hz
        '   100         70.0Hz            100.0Hz           100.0Hz
        '   100         85.0Hz            100.0Hz           100.0Hz
        '   100         99.0Hz            100.0Hz           100.0Hz
        '   100         100.0Hz           100.0Hz           "STAY THERE!"
        '   100         140.0Hz           200.0Hz           200.0Hz
        '
        '   10          3.00Hz            6.0Hz             5.00Hz
        '   10          4.77Hz            5.0Hz             5.00Hz
        '   10          5.00Hz            10.0Hz            10.0Hz
        '   10          7.0Hz             10.0Hz            10.0Hz
        '   10          8.5Hz             10.0Hz            10.0Hz
        '   10          9.9Hz             10.0Hz            10.0Hz
        '   10          10.0Hz            10.0Hz            "STAY THERE!"
        '   10          14.0Hz            20.0Hz            20.0Hz
        '----------------------------------------------------------------------------------------------------------------------
        '   Decade      We snap to nearest multiple of:
        '   1K          0.1
        '               Use SNAP UP
        '----------------------------------------------------------------------------------------------------------------------
        If decade > 1.0 Then
            'SNAP DOWN - TARGETS: (see above).
            If ratio_raw > 0.5 Then
                ' Snaps up to the next of 1, 0.5, 0.25, 0.2 or 0.1. For example, ratio 0.333 at
                ' decade 100 gives 0.5, a 50-unit tick. Because the ratio never exceeds 1, the
                ' snapped tick never exceeds the decade.
                Return 1.0
            ElseIf ratio_raw > 0.25 Then
                Return 0.5
            ElseIf ratio_raw > 0.2 Then
                Return 0.25
            ElseIf ratio_raw > 0.1 Then
                Return 0.2
            Else
                Return 0.1
            End If
        Else
            'SNAP DOWN - TARGETS ARE: See above [DECADE/100]
            If ratio_raw > 0.5 Then
                ' Decades of 1 or less have no quarter step: 0.3 snaps to 0.5 and 0.15 to 0.2.
                Return 1.0
            ElseIf ratio_raw > 0.2 Then
                Return 0.5
            ElseIf ratio_raw > 0.1 Then
                Return 0.2
            Else
                Return 0.1
            End If
        End If
        '======================================================================================================================
    End Function
    '
    Private Sub TryAutoRangeData(ByVal dsc As classDataSeriesCollection, ByVal axissettings As structGraphAxisSettings)
        If units_type = enumGraphDimentionType.Time Then
            'A DATETIME axis always ends at NOW() and looks back over the histogram window.
            Dim timenow As DateTime = Now
            v_minmax.Init(timenow.Subtract(histogram_size).Ticks, timenow.Ticks)
        ElseIf axissettings.autorange_minmax Then
            v_minmax.Init(dsc.stats_dsc_min.DP_GetValue(v_dimention), dsc.stats_dsc_max.DP_GetValue(v_dimention))
            If axissettings.autorange_origin Then v_minmax.Update(0.0)
        Else
            v_minmax = v_minmax_fixed
        End If
    End Sub
    '
    Private Sub TryApplyPassband()
        ' UpdateFrom only widens, so the passband extends v_minmax to cover pb_minmax and never
        ' trims it.
        If pb_active = True Then
            v_minmax.UpdateFrom(pb_minmax)
        End If
    End Sub
    '
    Private Sub TryApplyGutter(ByVal axissettings As structGraphAxisSettings)
        '-----------------------------------------------------------------------------------------------------------------------
        '-----------------------------------------------------------------------------------------------------------------------
        If Not (axissettings.gutter_pc > 0.0) Then Exit Sub
        'Only apply to dimensions that are not DATETIME (otherwise NOW() can never be shown vertically [Time on y axis]).
        If v_minmax.Min <> 0.0 Then v_minmax.InflatePCMin(axissettings.gutter_pc) '<- JUST MIN. At the BOTTOM of the axis.
        ' Gutters are percentages of the Range after the passband. Min moves first, so the Max
        ' step uses the already widened Range: 10..110 at 10 becomes 0..121. An end at exactly 0
        ' is not padded, and the top of a Time axis is never padded.
        If v_minmax.Max <> 0.0 And units_type <> enumGraphDimentionType.Time Then v_minmax.InflatePCMax(axissettings.gutter_pc) '<- NOT TOP OF Y AXIS IF IT IS DATETIME. MUST ALWAYS = NOW()
        '
    End Sub
    '
    Private Sub TryScaleMinMax()
        ' Passband and gutter are applied in raw units. Bars and ticks use the range after this
        ' scaling.
        v_minmax.Scale(v_factor, v_offset)
    End Sub
    '
    Private Sub TryBuildMCADisplayParamaters()
        Try
            ' The bar count is the scaled range rounded to nearest (ties to even) plus one. Range
            ' 6 gives 7 bars.
            v_bars = CLng(v_minmax.Range) + 1 'add 1 as 7-1=6 would give 6 bars when actually there is 7.
            v_barwidth = (s_pixelsize / v_bars)
        Catch
            ' A range too large for Long makes CLng throw. The bar width then comes out close to
            ' zero.
            v_bars = Long.MaxValue
            v_barwidth = (s_pixelsize / v_bars)
        End Try
    End Sub
    '
    Private Sub TryCalculateAxisMajorTicks(ByVal axissettings As structGraphAxisSettings)
        ' Maps the axis pixel size from ticks_minmax_screen onto ticks_minmax_seed, clamped at
        ' both ends. For example, seed 3..11 over screen 200..1000 gives 7 ticks at 600 px.
        tick_seed = axissettings.ticks_minmax_seed.RatioFrom(s_pixelsize, axissettings.ticks_minmax_screen) 'START AT mininum tick division count given the screen size.
        ' At least three tick divisions, whatever the settings give.
        If tick_seed < 3 Then tick_seed = 3
        tick_success = False
        '===[ MUST HAVE SOME SORT OF RANGE IN ORDER TO TICK].=====================================================================================================================
        If v_minmax.Range > 0.0 Then
            '=(DIV BY ZERO CHECK).===============================================================================================================================================
            'version 23
            Try
                'STEP 1------------------------------------------------------------------------------------------------------------------------------------------------------------
                'Min-Max range needs dividing by the number of ticks to find the ABSOLUTE size of one icker-division.
                'Odd divisions like 0.3333 will be returned for 3 divisions on the ticker on a range of 0.1-0.4
                tick_size_raw = v_minmax.Range / tick_seed
                'STEP 2------------------------------------------------------------------------------------------------------------------------------------------------------------
                'Now we have the absolute size of each unit of the ticker -  is fractional e.g. 0.022222 [divided by 3 to 0.06666696969696].
                tick_decade = Me.TryCalcDecadeFromAbsValue(tick_size_raw)
                'STEP 3------------------------------------------------------------------------------------------------------------------------------------------------------------
                'Now from the raw symbol size e.g. 0.06666696969696 [divided by 3] you can extract a decade so in this case 0.01 of decade 0.1 alimentary 10
                'WE HAVE ARE RAW TICKER SIZE - TO GET OTHER DIVISIONS IF THE TICK_SYMBOL_SIZE >1 we multiply.
                tick_ratio_raw = tick_size_raw / tick_decade
                'STEP 4 -----------------------------------------------------------------------------------------------------------------------------------------------------------
                tick_ratio_snapped = Me.RatioSnap(tick_ratio_raw, tick_decade)
                ' Example: Range 0.2 with seed 3 gives raw 0.0667, decade 0.1, ratio 0.667,
                ' snapped 1, so the tick is 0.1.
                tick_size_snapped = tick_ratio_snapped * tick_decade
                '
                tick_first = tick_size_snapped * CLng(v_minmax.Min / tick_size_snapped) 'AS WE SNAPPED OUR DIVISIONS WE NEED TO MOVE OUR 1ST TICK DOWN TO THE UNDERLYING TICK VALUE.
                ' CLng rounds to nearest, so the first guess can fall below Min by up to half a
                ' tick. One step up brings it back inside. Min 0.23 with tick 0.1 first gives 0.2,
                ' then 0.3. Min 0.27 gives 0.3 straight away.
                If tick_first < v_minmax.Min Then tick_first += tick_size_snapped 'AND IF WE HAVE CLIPPED TOO FAR WE NEED TO ADD A DIVISION TO THE NEXT TICK UP
                '
                tick_success = True
            Catch
                ' Tick fields may hold partial values after a failure, so check tick_success
                ' before using them.
                tick_success = False
            End Try
        End If
    End Sub
    '
    Private Sub TryAutoScaleUnits()
        '-----------------------------------------------------------------------------------------------------------------------
        '-----------------------------------------------------------------------------------------------------------------------
        Dim r As Double
        '
        scale_prefix = units_prefix_base 'Default units to GRAPH BASE UNITS e.g. GHz but passband may be SIs ahead of base units and we CAN scale the base to any SI prefix within the passband.
        ' If the min and max prefixes are equal, the axis stays in base units with factor 1.
        scale_factor = 1.0 'Default scaling factor.
        'ONLY SCALE IF BASE UNIT PREFIX IS NOT EQUAL TO PASSBAND UNIT PREFIX.
        If units_prefix_min <> units_prefix_max Then
            '---------------------------------------------------------------------------------------------------------------
            'UNIT ADJUSTMENT REQUIRED.
            '---------------------------------------------------------------------------------------------------------------
            If Abs(v_minmax.Max) > Abs(v_minmax.Min) Then r = Abs(v_minmax.Max) Else r = Abs(v_minmax.Min) '<- GET ABSOLUTE LARGEST VALUE.
            '---------------------------------------------------------------------------------------------------------------
            'SCALE UP.
            '---------------------------------------------------------------------------------------------------------------
            If r > 1000 Then 'Scaling required.
                ' Driven by the larger magnitude of either end, and stops once the value is at
                ' most 1000 or at the upper prefix limit. For example, 2,500,000 at base 8 takes
                ' two steps, giving 2.5 at prefix 10 with factor 1E-6.
                Do While (((r * scale_factor) > 1000) And scale_prefix < unitprefix_indexmax) And scale_prefix < units_prefix_max
                    scale_factor /= 1000
                    scale_prefix += 1
                Loop
            Else
                '---------------------------------------------------------------------------------------------------------------
                'SCALE DOWN.
                '---------------------------------------------------------------------------------------------------------------
                If ((r * scale_factor) < 1) And scale_prefix > unitprefix_indexmin And scale_prefix > units_prefix_min Then
                    ' Runs only when the largest magnitude is below 1. For example, 0.004 becomes
                    ' 4 after one step down, with factor 1000.
                    Do While (((r * scale_factor) < 1) And scale_prefix > unitprefix_indexmin) And scale_prefix > units_prefix_min
                        scale_factor *= 1000
                        scale_prefix -= 1
                    Loop
                End If
                '---------------------------------------------------------------------------------------------------------------
                'UNIT ADJUSTMENT
                '---------------------------------------------------------------------------------------------------------------
            End If
            '---------------------------------------------------------------------------------------------------------------
        End If
        '=======================================================================================================================
        '=======================================================================================================================
        '=======================================================================================================================
        '   BUILD STRINGFORMAT FOR FUTURE TOSTRING() FUNCTIONS USED UPON THIS AXIS IN RENDERING.
        '=======================================================================================================================
        '=======================================================================================================================
        '=======================================================================================================================
        Dim vRounded As Double = Round(Abs(tick_size_snapped * scale_factor), 6)
        ' Decimal places follow the displayed tick size, not the data values. Rounding to six
        ' places stops float noise adding a digit. A scaled tick of 0.05 gives "0.00".
        If vRounded >= 1.0 Then
            scale_stringformat = "0"
        ElseIf vRounded >= 0.1 Then
            scale_stringformat = "0.0"
        ElseIf vRounded >= 0.01 Then
            scale_stringformat = "0.00"
        ElseIf vRounded >= 0.001 Then
            scale_stringformat = "0.000"
        ElseIf vRounded >= 0.0001 Then
            scale_stringformat = "0.0000"
        ElseIf vRounded >= 0.00001 Then
            scale_stringformat = "0.00000"
        Else
            ' Ticks below 0.00001 get a whole-number format wrapped in brackets.
            scale_stringformat = "(0)"
        End If
        '=======================================================================================================================
        '=======================================================================================================================
        '=======================================================================================================================
    End Sub
    '
    Public Sub DimentionAxis(ByVal dsc As classDataSeriesCollection, ByVal screensize As Integer, ByVal axissettings As structGraphAxisSettings)
        ' The order is fixed. Pixel size feeds the bars and ticks. Passband and gutter widen the
        ' raw range before scaling. Ticks must exist before TryAutoScaleUnits, which picks the
        ' prefix and the label format from the snapped tick.
        s_pixelsize = screensize
        TryAutoRangeData(dsc, axissettings)
        TryApplyPassband()
        TryApplyGutter(axissettings)
        TryScaleMinMax()
        TryBuildMCADisplayParamaters()
        TryCalculateAxisMajorTicks(axissettings)
        TryAutoScaleUnits()
    End Sub
    '
End Structure
