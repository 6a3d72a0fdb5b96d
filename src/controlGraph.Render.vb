' Renders a 2D graph into a bitmap held by a data series collection, and handles mouse moves and
' clicks on the panels that show it. gdrawGraph2DBitmap drives each pass. It sizes the render
' information (state_ri), then paints the background, passband, titles, axis ticks and gridlines,
' legend entries, each enabled series, user labels, the info panel and an optional frame-rate
' readout, in that order so later items paint over earlier ones. The gridline helpers turn a value
' into a plot-relative screen point and build label positions, shift everything by the plot offset
' just before drawing, and pass a Rectangle from each text call to the next. Mouse-move handlers
' store which region the pointer is over in state_ri, and the click handlers act on that stored
' region, so a click depends on an earlier move having classified the point.
Imports System.Math
Imports System.Threading

Partial Class controlGraph
    Inherits System.Windows.Forms.UserControl

    '=============================================================================
    '   Customer State Variables
    '=============================================================================

    '=============================================================================
    '   Font Variables
    '=============================================================================

    '=============================================================================
    '   Controls
    '=============================================================================


#Region "draw misceleneous"

    '  ###    ##   #    # #    #   ####  #####    ##   #  ####
    ' #   #  #  #  #    # #    #  #    # #    #  #  #  # #
    '#     # #    # #    # #    #  #      #    # #    # #  ####
    '#     # ######  #  #  #    #  #  ### #####  ######  #      #
    ' #   #  #    #   ##   #    #  #    # #      #    # # #    #
    '  ###   #    #   ##    ####    ####  #      #    #  ####

    'draw the x-axis tick gridline or simply the x-axis
    Private Function gdrawGraphGridlineX(ByRef g As Graphics, _
                                         ByVal v_x As Double, _
                                         ByVal tick_yorigin As Integer, _
                                         ByVal label_axis_position As enumGraphLabelPosition, _
                                         ByVal show_tick As Boolean, _
                                         ByVal show_gridline As Boolean, _
                                         ByVal linevisualstyle As structGraphVisualSettingsLine, _
                                         ByVal ri As structGraph2DRenderInformation, _
                                         ByVal last_rect As Rectangle) As Rectangle

        ' Turns an x value into a vertical gridline, a tick and an axis label. A value outside the
        ' x-axis range draws nothing and returns last_rect unchanged, so a caller passing
        ' rectangles through many calls keeps the previous one. This overload passes empty
        ' descriptions and turns off the line label, so only the scaled value can appear, as the
        ' axis label.
        Dim sp As Point

        'transform the value to screen
        If ri.ri_xaxis.v_minmax.Contains(v_x) Then

            'calculate the screen point
            sp.X = gdrawGraph2D_vXTosX(v_x, ri.ri_xaxis.v_minmax, ri.s_graph_size.Width)
            ' The point is relative to the plot area. gdrawGraphGridlineX_SP adds s_graph_offset
            ' later, so no offset is applied here.
            sp.Y = 0

            Return gdrawGraphGridlineX_SP(g, _
                                          sp, _
                                          v_x, _
                                          tick_yorigin, _
                                          show_tick, _
                                          show_gridline, _
                                          "", _
                                          label_axis_position, _
                                          "", _
                                          enumGraphLabelPosition.None, _
                                          linevisualstyle, _
                                          ri, _
                                          last_rect)

        Else
            Return last_rect
        End If

    End Function

    'draw the x-axis tick gridline
    Private Function gdrawGraphGridlineX(ByRef g As Graphics, _
                                         ByVal v_x As Double, _
                                         ByVal tick_yorigin As Integer, _
                                         ByVal show_tick As Boolean, _
                                         ByVal show_gridline As Boolean, _
                                         ByVal label_axis_desc As String, _
                                         ByVal label_axis_position As enumGraphLabelPosition, _
                                         ByVal label_line_desc As String, _
                                         ByVal label_line_position As enumGraphLabelPosition, _
                                         ByVal linevisualstyle As structGraphVisualSettingsLine, _
                                         ByVal ri As structGraph2DRenderInformation, _
                                         ByVal last_rect As Rectangle) As Rectangle

        ' Same range check and conversion as the shorter overload. Here the caller can also give
        ' text that replaces the axis label, plus a description and position for a label drawn
        ' along the line itself.
        Dim sp As Point

        'transform the value to screen
        If ri.ri_xaxis.v_minmax.Contains(v_x) Then

            'calculate the screen point
            sp.X = gdrawGraph2D_vXTosX(v_x, ri.ri_xaxis.v_minmax, ri.s_graph_size.Width)
            sp.Y = 0

            Return gdrawGraphGridlineX_SP(g, _
                                          sp, _
                                          v_x, _
                                          tick_yorigin, _
                                          show_tick, _
                                          show_gridline, _
                                          label_axis_desc, _
                                          label_axis_position, _
                                          label_line_desc, _
                                          label_line_position, _
                                          linevisualstyle, _
                                          ri, _
                                          last_rect)

        Else
            Return last_rect
        End If

    End Function


    'draw the x-axis tick gridline
    Private Function gdrawGraphGridlineX_SP(ByRef g As Graphics, _
                                            ByVal sp As Point, _
                                            ByVal v_x As Double, _
                                            ByVal tick_yorigin As Integer, _
                                            ByVal show_tick As Boolean, _
                                            ByVal show_gridline As Boolean, _
                                            ByVal label_axis_desc As String, _
                                            ByVal label_axis_position As enumGraphLabelPosition, _
                                            ByVal label_line_desc As String, _
                                            ByVal label_line_position As enumGraphLabelPosition, _
                                            ByVal linevisualstyle As structGraphVisualSettingsLine, _
                                            ByVal ri As structGraph2DRenderInformation, _
                                            ByVal last_rect As Rectangle) As Rectangle

        ' Draws one x gridline at the plot-relative point sp. Label positions are worked out from
        ' sp before it is shifted. Then the gridline, tick, line label and axis label are drawn in
        ' that order, each text call receiving the rectangle returned by the one before, and the
        ' final rectangle is returned to the caller. tlp_axis and tlp_line are only set, and only
        ' used, when their position is not None.
        Dim tlp_axis, tlp_line As structGraphLabelPosition
        Dim label_axis_str As String = ""
        Dim label_line_str As String = ""
        Dim tick_ts As Point

        ' The tick keeps the gridline's X but sits at the caller's Y origin, the screen row of the
        ' x-axis, rather than at the top of the plot.
        tick_ts.X = sp.X
        tick_ts.Y = tick_yorigin


        'labels-----------------------------------------------------------------
        'calculate the label vos
        If label_axis_position <> enumGraphLabelPosition.None Then
            ' A non-empty description replaces the numeric axis label; otherwise the value is
            ' formatted by the x-axis scaling with the flag False.
            If label_axis_desc <> "" Then
                label_axis_str = label_axis_desc
            Else
                label_axis_str = ri.ri_xaxis.strValueScaled(v_x, False)
            End If
            ' The position is built from sp before the gridline step below offsets sp in place.
            ' Building it after that step would include the offset, and it would then be added a
            ' second time at drawing time.
            tlp_axis = New structGraphLabelPosition(sp, label_axis_position, enumGraphDimention.dX, font_normal, ri.s_graph_size.Height)
        End If

        If label_line_position <> enumGraphLabelPosition.None Then
            If label_line_desc <> "" Then
                ' With a description, the scaled value follows in brackets. For example, "Limit"
                ' with a scaled text of "12.5" gives "Limit (12.5)".
                label_line_str = label_line_desc & " " & "(" & ri.ri_xaxis.strValueScaled(v_x, True) & ")"
            Else
                label_line_str = ri.ri_xaxis.strValueScaled(v_x, True)
            End If
            tlp_line = New structGraphLabelPosition(sp, label_line_position, enumGraphDimention.dX, font_normal, ri.s_graph_size.Height)
        End If


        'gridlines-------------------------------------------------------------
        If show_gridline = True Then

            ' sp is shifted in place here, which is why both label positions had to be computed
            ' above.
            sp.Offset(ri.s_graph_offset)
            gdrawGraph2D_LineX(g, sp.X, sp.Y, ri.s_graph_size.Height, linevisualstyle)

        End If

        'ticks------------------------------------------------------------
        If show_tick = True Then
            'note: each axis gets one tick only!
            If ri.ri_yaxis.v_minmax.Contains(0) = True Then

                ' The tick is drawn only when 0 lies inside the y range, that is, when the x-axis
                ' line itself is on the plot. It is 2 pixels long, starts at tick_yorigin, and
                ' uses the shared axis-tick style rather than linevisualstyle.
                tick_ts.Offset(ri.s_graph_offset)
                gdrawGraph2D_LineX(g, tick_ts.X, tick_ts.Y, 2, state_graph_visuals.graph_linestyle_axistick)

            End If
        End If


        'labels-----------------------------------------------------------------
        If label_line_position <> enumGraphLabelPosition.None Then
            ' The line label is drawn with the graph's label background colour and alpha. It is
            ' drawn before the axis label, so the axis label paints over it where they meet.
            tlp_line.sp_label.Offset(ri.s_graph_offset)
            last_rect = gdrawGraphText(g, _
                                  New structTextObject(tlp_line.sp_label, label_line_str, tlp_line.text_align, tlp_line.text_rotate, _
                                                       linevisualstyle.colour_label, state_graph_visuals.colour_graph_label_BK, state_graph_visuals.colour_graph_label_BKalpha, font_normal), _
                                  last_rect)
        End If


        'do the axis at the end because we want it on top of the line
        If label_axis_position <> enumGraphLabelPosition.None Then
            ' The axis label gets only linevisualstyle's label colour and no background.
            tlp_axis.sp_label.Offset(ri.s_graph_offset)
            last_rect = gdrawGraphText(g, _
                                  New structTextObject(tlp_axis.sp_label, label_axis_str, tlp_axis.text_align, tlp_axis.text_rotate, _
                                                       linevisualstyle.colour_label, font_normal), _
                                  last_rect)
        End If

        ' When both label positions are None, the incoming last_rect is returned untouched.
        Return last_rect

    End Function

    'draw the y-axis tick gridline
    Private Function gdrawGraphGridlineY(ByRef g As Graphics, _
                                         ByVal v_y As Double, _
                                         ByVal tick_yorigin As Integer, _
                                         ByVal label_axis_position As enumGraphLabelPosition, _
                                         ByVal show_tick As Boolean, _
                                         ByVal show_gridline As Boolean, _
                                         ByVal linevisualstyle As structGraphVisualSettingsLine, _
                                         ByVal ri As structGraph2DRenderInformation, _
                                         ByVal last_rect As Rectangle) As Rectangle

        ' Forwards to the full y overload with no descriptions and no line label. Its third
        ' parameter is passed on as the full overload's tick_xorigin, the screen column of the
        ' y-axis.
        Return gdrawGraphGridlineY(g, _
                                   v_y, _
                                   tick_yorigin, _
                                   show_tick, _
                                   show_gridline, _
                                   "", _
                                   label_axis_position, _
                                   "", _
                                   enumGraphLabelPosition.None, _
                                   linevisualstyle, _
                                   ri, _
                                   last_rect)

    End Function

    'draw the y-axis tick gridline
    Private Function gdrawGraphGridlineY(ByRef g As Graphics, _
                                         ByVal v_y As Double, _
                                         ByVal tick_xorigin As Integer, _
                                         ByVal show_tick As Boolean, _
                                         ByVal show_gridline As Boolean, _
                                         ByVal label_axis_desc As String, _
                                         ByVal label_axis_position As enumGraphLabelPosition, _
                                         ByVal label_line_desc As String, _
                                         ByVal label_line_position As enumGraphLabelPosition, _
                                         ByVal linevisualstyle As structGraphVisualSettingsLine, _
                                         ByVal ri As structGraph2DRenderInformation, _
                                         ByVal last_rect As Rectangle) As Rectangle

        ' The y counterpart of gdrawGraphGridlineX and gdrawGraphGridlineX_SP, combined in one
        ' method. The conversion, labels, gridline, tick and text drawing all happen inside the
        ' Contains test, so an out-of-range value returns last_rect unchanged. Positions stay
        ' relative to the plot area until they are offset just before drawing.
        Dim tlp_axis, tlp_line As structGraphLabelPosition
        Dim label_axis_str As String = ""
        Dim label_line_str As String = ""
        Dim sp, tick_ts As Point

        'transform the value to screen
        If ri.ri_yaxis.v_minmax.Contains(v_y) Then

            'calculate the screen point
            sp.X = 0
            ' The y value maps to a row within the graph height. X is 0, the left edge of the plot
            ' area, so the horizontal gridline is drawn across the width from there.
            sp.Y = gdrawGraph2D_vYTosY(v_y, ri.ri_yaxis.v_minmax, ri.s_graph_size.Height)
            ' The tick sits on the gridline's row at the column passed in, the screen X of the
            ' y-axis.
            tick_ts.X = tick_xorigin
            tick_ts.Y = sp.Y


            'labels-----------------------------------------------------------------
            'calculate the label vos
            If label_axis_position <> enumGraphLabelPosition.None Then
                If label_axis_desc <> "" Then
                    label_axis_str = label_axis_desc
                Else
                    label_axis_str = ri.ri_yaxis.strValueScaled(v_y, False)
                End If
                tlp_axis = New structGraphLabelPosition(sp, label_axis_position, enumGraphDimention.dY, font_normal, ri.s_graph_size.Width)
            End If

            If label_line_position <> enumGraphLabelPosition.None Then
                If label_line_desc <> "" Then
                    label_line_str = label_line_desc & " " & "(" & ri.ri_yaxis.strValueScaled(v_y, True) & ")"
                Else
                    label_line_str = ri.ri_yaxis.strValueScaled(v_y, True)
                End If
                ' As in the x version, both positions come from sp before it is shifted, because
                ' the gridline step shifts sp in place.
                tlp_line = New structGraphLabelPosition(sp, label_line_position, enumGraphDimention.dY, font_normal, ri.s_graph_size.Width)

                'adjust the label vo so it plots below the mid point line at the specified
                'label end, that is rightBelow will plot on the right, below the mid point
                'line. For the top options, the line is too far away unless adjusted so we
                'move the label round a little.
                Select Case label_line_position
                    Case enumGraphLabelPosition.InsideRightAbove
                        tlp_line.sp_label.Y = tlp_line.sp_label.Y - CInt(Int(linevisualstyle.line_width / 2))

                    Case enumGraphLabelPosition.InsideLeftAbove
                        tlp_line.sp_label.Y = tlp_line.sp_label.Y - CInt(Int(linevisualstyle.line_width / 2))

                    Case enumGraphLabelPosition.InsideRightBelow
                        ' A Below label moves down by Int((width - 1) / 2) + 1. Width 1 gives 1
                        ' pixel, width 3 gives 2, and width 4 gives Int(1.5) + 1 = 2, so the label
                        ' always clears the line's lower half by at least one pixel.
                        tlp_line.sp_label.Y = tlp_line.sp_label.Y + CInt(Int((linevisualstyle.line_width - 1) / 2)) + 1

                    Case enumGraphLabelPosition.InsideLeftBelow
                        tlp_line.sp_label.Y = tlp_line.sp_label.Y + CInt(Int((linevisualstyle.line_width - 1) / 2)) + 1

                End Select
            End If

            'gridlines-------------------------------------------------------------
            If show_gridline = True Then

                ' sp is shifted in place here; tlp_axis and tlp_line already hold their own
                ' unshifted copies.
                sp.Offset(ri.s_graph_offset)
                gdrawGraph2D_LineY(g, sp.X, sp.Y, ri.s_graph_size.Width, linevisualstyle)

            End If

            'ticks-----------------------------------------------------------------
            If show_tick = True Then
                'note: each axis gets one tick only!
                If ri.ri_xaxis.v_minmax.Contains(0) = True Then

                    tick_ts.Offset(ri.s_graph_offset)
                    ' The tick is drawn only when 0 is inside the x range, that is, when the
                    ' y-axis line is visible. The 2-pixel tick starts 2 pixels left of
                    ' tick_xorigin, so it sticks out to the left of the axis.
                    gdrawGraph2D_LineY(g, tick_ts.X - 2, tick_ts.Y, 2, state_graph_visuals.graph_linestyle_axistick)

                End If
            End If


            'labels-----------------------------------------------------------------
            If label_line_position <> enumGraphLabelPosition.None Then
                ' The line label gets the shared label background and alpha, and is drawn before
                ' the axis label so the axis label ends up on top.
                tlp_line.sp_label.Offset(ri.s_graph_offset)
                last_rect = gdrawGraphText(g, _
                               New structTextObject(tlp_line.sp_label, label_line_str, tlp_line.text_align, tlp_line.text_rotate, _
                                                       linevisualstyle.colour_label,
                                                    state_graph_visuals.colour_graph_label_BK, state_graph_visuals.colour_graph_label_BKalpha, font_normal), _
                               last_rect)
            End If

            If label_axis_position <> enumGraphLabelPosition.None Then
                tlp_axis.sp_label.Offset(ri.s_graph_offset)
                last_rect = gdrawGraphText(g, _
                               New structTextObject(tlp_axis.sp_label, label_axis_str, tlp_axis.text_align, tlp_axis.text_rotate, _
                                                       linevisualstyle.colour_label, font_normal), _
                               last_rect)
            End If

        End If

        ' Returns the rectangle from the last text drawn, or the incoming one if nothing was drawn
        ' or the value was out of range.
        Return last_rect

    End Function

#End Region

#Region "draw axis, labels and ticks"

    '  ###    ##   #    # #    #          ###### #    # #####  #####  #      ###### #####
    ' #   #  #  #  #    # #    #          #      #    # #    #   #    #      #      #    #
    '#     # #    # #    # #    #          #####  #    # #    #   #    #      #####  #    #
    '#     # ######  #  #  #    #          #      #    # #####    #    #      #      #####
    ' #   #  #    #   ##   #    #          #      #    # #        #    #      #      #   #
    '  ###   #    #   ##    ####           #       ####  #        #    ###### ###### #    #

    'draw out the user labels for x or y
    Private Sub gdrawGraphUserLabels(ByRef g As Graphics, ByVal ri As structGraph2DRenderInformation, ByVal axis As enumGraphDimention)

        ' Draws each user label whose transformed value lies inside the chosen axis range. The
        ' rectangle returned by gdrawGraphLabel is passed from one label to the next, starting
        ' from an empty rectangle.
        Dim last_rect As Rectangle
        Dim repeat_sp, repeat_pixelsize As Integer
        Dim repeat_labelposition, repeat_opposite_labelposition As enumGraphLabelPosition
        Dim lbl As GraphLabelCollection.GraphLabel
        Dim v As Double
        Dim minmax As structMinMaxDouble

        last_rect = New Rectangle(0, 0, 0, 0)

        'draw user labels if its on
        If state_graph_visuals.show_userlabels = False Then Exit Sub


        'set up x or y 
        Select Case axis
            ' Any axis value other than dX is treated as the y-axis. The x case asks
            ' gdrawGraphLabel for a SecondaryAxis label and no opposite label; the y case asks for
            ' no axis label and an InsideLeftAbove opposite label.
            Case enumGraphDimention.dX
                'Choose the minmax
                minmax = ri.ri_xaxis.v_minmax
                repeat_pixelsize = ri.ri_xaxis.s_pixelsize

                'Consider the phases for the x axis
                repeat_sp = ri.s_graph_offset.X
                repeat_labelposition = enumGraphLabelPosition.SecondaryAxis
                repeat_opposite_labelposition = enumGraphLabelPosition.None


            Case Else
                'Choose the minmax
                minmax = ri.ri_yaxis.v_minmax
                repeat_pixelsize = ri.ri_yaxis.s_pixelsize

                'Consider the phases for the y axis
                repeat_sp = ri.s_graph_offset.Y
                repeat_labelposition = enumGraphLabelPosition.None
                repeat_opposite_labelposition = enumGraphLabelPosition.InsideLeftAbove
        End Select

        'draw the labels
        For Each lbl In state_userlabels.collection

            ' Each stored value is mapped linearly before the range test. For example, state_value
            ' 10, value_mx 2 and value_c 1 give v = 21, and the label is skipped if 21 is outside
            ' minmax.
            v = (lbl.state_value * state_userlabels.value_mx) + state_userlabels.value_c

            If minmax.Contains(v) = True Then

                last_rect = gdrawGraphLabel(g, v, _
                                            repeat_labelposition, _
                                            repeat_opposite_labelposition, _
                                            lbl, ri, axis, last_rect)

            End If

        Next

    End Sub

    'draw the x-axis labels
    Private Sub gdrawGraphXAxisTicks(ByRef g As Graphics, ByVal ri As structGraph2DRenderInformation)

        ' Draws x gridlines, ticks and value labels from tick_first in steps of tick_size_snapped,
        ' then labels the range ends, and finally draws the x-axis line at value 0. The loop stops
        ' at the range maximum or after tick_seed + 3 steps, whichever comes first. Reaching the
        ' step limit raises a Problem event.
        Dim v As Double
        Dim t_count As Integer
        Dim t_firsttime As Boolean
        Dim this_rect, last_rect As Rectangle
        Dim axis_y As Integer

        v = ri.ri_xaxis.tick_first
        last_rect = New Rectangle(0, 0, 0, 0)
        this_rect = New Rectangle(0, 0, 0, 0)
        t_firsttime = False

        ' axis_y is the screen row of value 0 on the y-axis, measured within the y pixel size.
        ' Every tick in the loop is drawn on this row.
        axis_y = gdrawGraph2D_vYTosY(0, ri.ri_yaxis.v_minmax, ri.ri_yaxis.s_pixelsize)

        'draw the main axis line and ticks
        t_count = 0
        ' Worked example: tick_first 0, step 2, Max 10 and tick_seed 5 give a cap of 8. Ticks at
        ' 0, 2, 4, 6 and 8 are drawn, and the loop ends when v reaches 10. With a step of 0.5 the
        ' cap is hit after 8 ticks (0 to 3.5), and the Problem event fires below.
        Do Until v >= ri.ri_xaxis.v_minmax.Max Or t_count >= ri.ri_xaxis.tick_seed + 3

            ' Each pass draws the gridline, a tick at axis_y and a PrimaryAxis label, passing
            ' this_rect from one tick to the next.
            this_rect = gdrawGraphGridlineX(g, v, axis_y, enumGraphLabelPosition.PrimaryAxis, True, True, state_graph_visuals.graph_linestyle_gridline, ri, this_rect)

            v = v + ri.ri_xaxis.tick_size_snapped
            t_count = t_count + 1

            'get a rect only for the first (bottom left point) label
            If t_firsttime = False Then
                t_firsttime = True
                ' last_rect keeps the first label's rectangle, so the Min label below is chained
                ' from the first tick rather than the last.
                last_rect = this_rect
            End If

        Loop

        'scaling algorithm needs some work so for now, just ignore the obvious problem
        'of having too many ticks
        gdrawGraphGridlineX(g, ri.ri_xaxis.v_minmax.Max, axis_y, enumGraphLabelPosition.PrimaryAxis, False, False, state_graph_visuals.graph_linestyle_gridline, ri, this_rect)
        ' The Min label is chained from the first tick's rectangle, and its result feeds the
        ' axis-line call. The Max label above is chained from the last tick's rectangle, and its
        ' result is dropped; neither end label gets a tick or gridline.
        this_rect = gdrawGraphGridlineX(g, ri.ri_xaxis.v_minmax.Min, axis_y, enumGraphLabelPosition.PrimaryAxis, False, False, state_graph_visuals.graph_linestyle_gridline, ri, last_rect)

        ' t_count reaches the cap only when the loop ran its full quota of steps.
        If t_count >= ri.ri_xaxis.tick_seed + 3 Then
            RaiseEvent GraphEvent(Me, New structGraphEventArgs(structGraphEventArgs.enumGraphEvent.Problem, "x-axis scaling problem"))
        End If

        'draw the x axis line
        gdrawGraphGridlineX(g, 0, axis_y, enumGraphLabelPosition.None, True, True, state_graph_visuals.graph_linestyle_axisline, ri, this_rect)

    End Sub

    'draw the y-axis labels
    Private Sub gdrawGraphYAxisTicks(ByRef g As Graphics, ByVal ri As structGraph2DRenderInformation)

        ' Mirrors gdrawGraphXAxisTicks for the y-axis. It draws horizontal gridlines from
        ' tick_first with ticks at the screen column of x = 0, then range-end labels, raises a
        ' Problem event on the step cap, and finally draws the y-axis line at value 0.
        Dim v As Double
        Dim t_count As Integer
        Dim t_firsttime As Boolean
        Dim this_rect, last_rect As Rectangle
        Dim axis_x As Integer

        v = ri.ri_yaxis.tick_first
        last_rect = New Rectangle(0, 0, 0, 0)
        this_rect = New Rectangle(0, 0, 0, 0)
        t_firsttime = False

        ' axis_x is the screen column of x value 0 within the x pixel size, and every y tick is
        ' drawn against it.
        axis_x = gdrawGraph2D_vXTosX(0, ri.ri_xaxis.v_minmax, ri.ri_xaxis.s_pixelsize)

        'draw the main axis line and ticks
        t_count = 0
        ' Same stop rule as the x loop: the range maximum or tick_seed + 3 steps.
        Do Until v >= ri.ri_yaxis.v_minmax.Max Or t_count >= ri.ri_yaxis.tick_seed + 3

            this_rect = gdrawGraphGridlineY(g, v, axis_x, enumGraphLabelPosition.PrimaryAxis, True, True, state_graph_visuals.graph_linestyle_gridline, ri, this_rect)

            v = v + ri.ri_yaxis.tick_size_snapped
            t_count = t_count + 1

            'get a rect only for the first (bottom left point) label
            If t_firsttime = False Then
                t_firsttime = True
                last_rect = this_rect
            End If

        Loop

        'scaling algorithm needs some work so for now, just ignore the obvious problem
        'of having too many ticks
        gdrawGraphGridlineY(g, ri.ri_yaxis.v_minmax.Max, axis_x, enumGraphLabelPosition.PrimaryAxis, False, False, state_graph_visuals.graph_linestyle_gridline, ri, this_rect)
        ' Unlike the x version, the Min label's result is not kept, so the axis-line call below is
        ' chained from the last tick's rectangle.
        gdrawGraphGridlineY(g, ri.ri_yaxis.v_minmax.Min, axis_x, enumGraphLabelPosition.PrimaryAxis, False, False, state_graph_visuals.graph_linestyle_gridline, ri, last_rect)

        If t_count >= ri.ri_yaxis.tick_seed + 3 Then
            RaiseEvent GraphEvent(Me, New structGraphEventArgs(structGraphEventArgs.enumGraphEvent.Problem, "y-axis scaling problem"))
        End If

        'draw the y axis line
        gdrawGraphGridlineY(g, 0, axis_x, enumGraphLabelPosition.None, True, True, state_graph_visuals.graph_linestyle_axisline, ri, this_rect)

    End Sub

#End Region

#Region "info panel"

    'draw a info panel
    Private Sub gdrawGraphInfoPanel(ByRef g As Graphics, ByVal dsc As classDataSeriesCollection)

        ' Writes a block of statistics text into the info-panel region of the render information.
        ' The text covers the series under the cursor, the whole collection, or shows a No Data
        ' message. Each gdrawGraphSmartText call receives tlp together with a cursor mode, NewLine
        ' or Paragraph, that sets how the next line follows.
        Dim tlp As structTextObject
        Dim ds_dp_min, ds_dp_max, ds_dp_rng, ds_dp_mean As classDataPoint
        Dim shortname As String
        Dim nodata As Boolean
        Dim a_color As Color

        If dsc.state_ri.infopanel_shown = False Then Exit Sub

        'paint the rectangle for the panel
        'paint an outline if debugging
        If field_debug_texttrackers.Checked = True Then
            g.DrawRectangle(New Pen(Color.Magenta), dsc.state_ri.infopanel_region)
        End If

        'init the tlp, so we can use it to draw the text
        tlp = New structTextObject(dsc.state_ri.infopanel_region.Location, _
                                                    state_graph_visuals.colour_graph_legend_FG, _
                                                    dsc.state_ri.infopanel_region.Width, _
                                                    font_normal)

        'get the data we need
        nodata = False
        ' A selected series takes priority. Otherwise, if the main data collection has series and
        ' its cursor index is -1, collection-wide statistics are shown. Anything else counts as no
        ' data.
        If dsc.state_cursor_ds IsNot Nothing Then

            'there is a data series selected, so get its information
            shortname = dsc.state_cursor_ds.state_name_short
            a_color = dsc.state_cursor_ds.state_visualsettings.series_color.state_c1
            ds_dp_min = dsc.state_cursor_ds.stats_ds_min
            ds_dp_max = dsc.state_cursor_ds.stats_ds_max
            ds_dp_rng = dsc.state_cursor_ds.stats_ds_range
            ds_dp_mean = dsc.state_cursor_ds.stats_ds_mean

        ElseIf (state_data_collection.state_dsc_ds.DSC_CountSeries > 0) And state_data_collection.state_dsc_ds.state_cursor_index = -1 Then

            'there is some data series, but we have not selected one, 
            'so get the data for all data series at once
            shortname = "All Data Series"
            a_color = Color.Red
            ds_dp_min = dsc.stats_dsc_min
            ds_dp_max = dsc.stats_dsc_max
            ds_dp_rng = dsc.stats_dsc_range
            ds_dp_mean = dsc.stats_dsc_mean

        Else

            'there is no data available
            nodata = True
            shortname = "No Data"
            a_color = Color.Red

            'so set some empty data points
            ds_dp_min = New classDataPoint
            ds_dp_max = New classDataPoint
            ds_dp_rng = New classDataPoint
            ds_dp_mean = New classDataPoint

        End If


        'draw the data
        If nodata = False Then

            'point to series we are interested in
            tlp.ForegroundAuto(a_color, 255)

            'write the seriesname and data for the series title
            gdrawGraphSmartText(g, tlp, shortname, enumSmartTextCursorMode.Paragraph)
            ' The title line uses the series colour. The foreground is then reset to the legend
            ' colour so the statistics lines that follow are not tinted.
            tlp.ForegroundSet(state_graph_visuals.colour_graph_legend_FG)

            'write the minimum seriesdata
            gdrawGraphSmartText(g, tlp, "X-Axis", enumSmartTextCursorMode.NewLine)
            ' Each statistic reads the X component of its data point and formats it with the
            ' x-axis scaling, flag True.
            gdrawGraphSmartText(g, tlp, ("Min=" & dsc.state_ri.ri_xaxis.strValueScaled(ds_dp_min.dv_x.valued, True)), enumSmartTextCursorMode.NewLine)
            gdrawGraphSmartText(g, tlp, ("Max=" & dsc.state_ri.ri_xaxis.strValueScaled(ds_dp_max.dv_x.valued, True)), enumSmartTextCursorMode.NewLine)
            gdrawGraphSmartText(g, tlp, ("Range=" & dsc.state_ri.ri_xaxis.strValueScaled(ds_dp_rng.dv_x.valued, True)), enumSmartTextCursorMode.NewLine)
            gdrawGraphSmartText(g, tlp, ("Mean=" & dsc.state_ri.ri_xaxis.strValueScaled(ds_dp_mean.dv_x.valued, True)), enumSmartTextCursorMode.NewLine)
            gdrawGraphSmartText(g, tlp, ("Cursor=" & "TBA"), enumSmartTextCursorMode.Paragraph)

            'write the minimum seriesdata
            gdrawGraphSmartText(g, tlp, "Y-Axis", enumSmartTextCursorMode.NewLine)
            ' The Y block repeats the pattern using the dv_y components and the y-axis scaling.
            gdrawGraphSmartText(g, tlp, ("Min=" & dsc.state_ri.ri_yaxis.strValueScaled(ds_dp_min.dv_y.valued, True)), enumSmartTextCursorMode.NewLine)
            gdrawGraphSmartText(g, tlp, ("Max=" & dsc.state_ri.ri_yaxis.strValueScaled(ds_dp_max.dv_y.valued, True)), enumSmartTextCursorMode.NewLine)
            gdrawGraphSmartText(g, tlp, ("Range=" & dsc.state_ri.ri_yaxis.strValueScaled(ds_dp_rng.dv_y.valued, True)), enumSmartTextCursorMode.NewLine)
            gdrawGraphSmartText(g, tlp, ("Mean=" & dsc.state_ri.ri_yaxis.strValueScaled(ds_dp_mean.dv_y.valued, True)), enumSmartTextCursorMode.NewLine)
            gdrawGraphSmartText(g, tlp, ("Cursor=" & "TBA"), enumSmartTextCursorMode.NewLine)

        Else

            'no data is on, set the font to red for an important message
            tlp.ForegroundAuto(Color.Red, 255)
            gdrawGraphSmartText(g, tlp, "No Data!", enumSmartTextCursorMode.Paragraph)

        End If

    End Sub

#End Region

#Region "draw the bitmap"

    'draw the standard 2D graph
    ' ###### #####     ##   #    #    #####  # ##### #    # #   # #####   ##   #####
    ' #      #    #   #  #  ##  ##    #    # #   #   ##  ##  # #  #    # #  #  #    #
    ' #####  #    #  #    # # ## #    #####  #   #   # ## #   #   #####  #    # #    #
    ' #      #    #  ###### #    #    #    # #   #   #    #   #   #    # ###### #####
    ' #      #    #  #    # #    #    #    # #   #   #    #   #   #    # #    # #
    ' ###### #####   #    # #    #    #####  #   #   #    #   #   #####  #    # #

    Private Sub gdrawGraph2DBitmap(ByVal dsc As classDataSeriesCollection, ByVal width As Integer, ByVal height As Integer, ByVal axissettings As structGraph2DAxisSettings, ByVal axis_userlabelson As enumGraphDimention)

        ' Builds a new bitmap of the given size for dsc and paints one complete frame into it.
        ' Order matters because later steps paint over earlier ones: the background comes first,
        ' and the user labels, info panel and frame rate come last.
        Dim d As classDataSeries
        Dim g As Graphics
        Dim tl_sp As Point
        Dim tlp As structTextObject
        Dim f_dps, f_dpd As Double
        Dim titlemain As String
        Dim timer As Stopwatch

        'start a timer
        timer = New Stopwatch("2D Graph Draw")

        'destroy old and create some space for a new bitmap
        dsc.state_bitmap = Nothing
        ' The previous bitmap is dropped and replaced. The Graphics object below draws into the
        ' new one and is disposed at the end, while the bitmap stays in dsc.state_bitmap.
        dsc.state_bitmap = New Bitmap(width, height)

        g = Graphics.FromImage(dsc.state_bitmap)


        'Create variables for the 2D graph in dsc class------------------------------------------------
        'since its a scalable graph, we need to build a renderinformation class
        'that describes all the variables for this instance of the graph, really
        'these variables should be calculated when the data changes, and not
        'when we need to refresh the screen, but to keep the graph sizing logic
        'encapsulated, we skip this approach and calculate this information as
        'we draw. In short, this subroutine just creates the space to draw on
        'and fills it with the correct variables
        dsc.state_ri.DimentionGraph(g, dsc, font_legend, width, height, state_graph_dimentions2D)
        ' Every later step reads dsc.state_ri, including the plot rectangle, offsets, axis ranges
        ' and the legend and panel regions, so these two calls must run before any drawing.
        dsc.state_ri.DimentionAxes(dsc, axissettings)


        'draw and parition the canvas-------------------------------------------------------------
        g.Clear(state_graph_visuals.colour_graph_surround_BK)
        Using brush_plotarea As New SolidBrush(state_graph_visuals.colour_graph_plotarea_BK)
            ' The whole bitmap takes the surround colour first; then only s_graph_rect is filled
            ' with the plot-area colour.
            g.FillRectangle(brush_plotarea, dsc.state_ri.s_graph_rect)
        End Using


        'draw the passband-------------------------------------------
        If dsc.state_ri.ri_yaxis.pb_active = True Then
            ' The passband is a filled band between pb_minmax.Min and Max on the y-axis, plus a
            ' gridline at each edge that carries only a line label. The label is placed Below at
            ' the lower value and Above at the upper value, with no tick. Each edge call starts
            ' from a fresh empty rectangle.
            gdrawGraph2D_FilledRectangleY(g, state_graph_visuals.colour_graph_passband_BK, dsc.state_ri, dsc.state_ri.ri_yaxis.pb_minmax)
            gdrawGraphGridlineY(g, dsc.state_ri.ri_yaxis.pb_minmax.Min, 0, False, True, "", enumGraphLabelPosition.None, "", enumGraphLabelPosition.InsideLeftBelow, state_graph_visuals.graph_linestyle_ylabel, dsc.state_ri, New Rectangle(0, 0, 0, 0))
            gdrawGraphGridlineY(g, dsc.state_ri.ri_yaxis.pb_minmax.Max, 0, False, True, "", enumGraphLabelPosition.None, "", enumGraphLabelPosition.InsideLeftAbove, state_graph_visuals.graph_linestyle_ylabel, dsc.state_ri, New Rectangle(0, 0, 0, 0))
        End If


        'draw titles and legend--------------------------------------------------
        tl_sp.X = dsc.state_ri.s_graph_plotarea_midpoint.X
        ' The main title is centred over the plot area, 8 pixels from the top of the bitmap.
        tl_sp.Y = 8

        tlp = New structTextObject(tl_sp, dsc.state_title, StringAlignment.Center,
                                   state_graph_visuals.colour_graph_titlemain_FG, font_title)
        gdrawGraphText(g, tlp)

        ' When the legend is hidden, its region is reused for the collection's subtitle, which is
        ' drawn only if a non-empty one is returned.
        If dsc.state_ri.legend_shown = False Then
            tl_sp.X = dsc.state_ri.s_graph_plotarea_midpoint.X
            tl_sp.Y = dsc.state_ri.legend_region.Top

            titlemain = dsc.DSC_TryGetGraphSubTitle
            If titlemain <> "" Then
                tlp = New structTextObject(tl_sp, titlemain, StringAlignment.Center,
                                                state_graph_visuals.colour_graph_legend_FG, font_normal)
                gdrawGraphText(g, tlp)
            End If

        End If


        '..labels
        tl_sp.X = dsc.state_ri.s_graph_plotarea_midpoint.X
        ' The x-axis title is centred 15 pixels below the plot area's bottom-left Y. The y-axis
        ' title is placed at X 5, centred on the plot's midpoint and rotated by 90.
        tl_sp.Y = dsc.state_ri.s_graph_plotarea_BL.Y + 15

        tlp = New structTextObject(tl_sp, dsc.state_ri.ri_xaxis.strAxisTitleAndUnitsScaled, StringAlignment.Center,
                                   state_graph_visuals.colour_graph_axistitle_FG, font_bold)
        gdrawGraphText(g, tlp)

        tl_sp.X = 5
        tl_sp.Y = dsc.state_ri.s_graph_plotarea_midpoint.Y

        tlp = New structTextObject(tl_sp, dsc.state_ri.ri_yaxis.strAxisTitleAndUnitsScaled, StringAlignment.Center, 90,
                                   state_graph_visuals.colour_graph_axistitle_FG, font_bold)
        gdrawGraphText(g, tlp)


        'display axis ticks and user labels-------------------------------------
        'draw the x,y axis labels
        d = dsc.DSC_TryGetDataSeriesByIndex(0)
        ' X ticks depend on the first series: they are drawn only if a series exists at index 0
        ' and it is not a Column graph, so with no series they are skipped. Y ticks are always
        ' drawn.
        If d IsNot Nothing Then
            If d.state_visualsettings.series_graphtype <> enumGraphType.Column Then
                gdrawGraphXAxisTicks(g, dsc.state_ri)
            End If
        End If

        gdrawGraphYAxisTicks(g, dsc.state_ri)

        'draw the legend-----------------------------------------------------------
        If field_debug_texttrackers.Checked = True Then
            g.DrawRectangle(New Pen(Color.Lime), dsc.state_ri.legend_region)
        End If

        'go through each data series and get it to draw itself
        tl_sp = dsc.state_ri.legend_region.Location
        ' Legend entries start 3 pixels below the top-left of the legend region and run left to
        ' right.
        tl_sp.Y = tl_sp.Y + 3

        For Each d In dsc.state_arraylist_ds

            'draw line element
            If dsc.state_ri.legend_shown = True Then

                If dsc.state_ri.legend_useshortnames = True Then
                    ' The rectangle returned for each entry is stored on the series, and
                    ' gMouseMoveEvent hit-tests these rectangles. Entries are drawn for disabled
                    ' series too, with the enabled flag passed in, so a legend click can turn a
                    ' series back on.
                    d.state_legendregion = gdrawGraph_Legend(g, tl_sp, d, d.state_enabled, d.state_name_short)
                Else
                    d.state_legendregion = gdrawGraph_Legend(g, tl_sp, d, d.state_enabled, d.state_name_full)
                End If

                If field_debug_texttrackers.Checked = True Then
                    g.DrawRectangle(New Pen(Color.Magenta), d.state_legendregion)
                End If

                ' For example, an entry 60 pixels wide at X 100 moves the next entry to X 165.
                ' When the legend is hidden, the stored regions keep their earlier values.
                tl_sp.X = tl_sp.X + (d.state_legendregion.Width + 5)
            End If

            If d.state_enabled = True Then
                ' Line and Scatter series both go through gdrawDataSeriesScatter, and Column and
                ' MCA also receive the x-axis aged-colours setting. Any other graph type is not
                ' plotted.
                Select Case d.state_visualsettings.series_graphtype
                    Case enumGraphType.Line
                        gdrawDataSeriesScatter(g, dsc, d)
                    Case enumGraphType.Column
                        gdrawDataSeriesColumn(g, dsc, d, axissettings.xaxis_settings.agedcolors)
                    Case enumGraphType.Scatter
                        gdrawDataSeriesScatter(g, dsc, d)
                    Case enumGraphType.MCA
                        gdrawDataSeriesMCA(g, dsc, d, axissettings.xaxis_settings.agedcolors)
                End Select
            End If

        Next


        'user defined labels------------------------------------------------------
        'user labels go overtop the graph
        gdrawGraphUserLabels(g, dsc.state_ri, axis_userlabelson)


        'display information panels-----------------------------------------------
        gdrawGraphInfoPanel(g, dsc)


        'debug-------------------------------------------------------------------

        'stop and display the timer
        If field_debug_FPS.Checked = True Then

            tl_sp.X = 0
            tl_sp.Y = 0

            ' f_dps is the value returned by timer.Done, and the text shows its reciprocal: 0.025
            ' prints 40.0 fps. A zero gives Double infinity rather than an exception.
            f_dps = timer.Done

            f_dpd = 1 / f_dps
            tlp = New structTextObject(tl_sp, f_dpd.ToString("0.0") & " fps", StringAlignment.Near, Color.Red, font_normal)
            gdrawGraphText(g, tlp)

        End If

        timer = Nothing
        ' Only the Graphics is disposed; the bitmap remains with dsc for display.
        g.Dispose()

    End Sub

#End Region

#Region "mouse events"

    'handle mouse movement over the graph
    '##  #    #  ####  #    #  ####  ######    ##    ####  #####  ###### #  ####  #    #
    '# # #    # #    # #    # #      #        #  #  #    #   #    #      # #    # ##   #
    '#  ##    # #    # #    #  ####  #####   #    # #        #    #####  # #    # # #  #
    '#   #    # #    # #    #      # #       ###### #        #    #      # #    # #  # #
    '#   # ## # #    # #    # #    # #       #    # #    #   #    #      # #    # #   ##
    '#   #  ##  ####   ####   ####  ######  #    #  ####    #    #      #  ####  #    #

    'Note that the new point created for the mousemove, mouse click and mouse doubleclick
    'events is indexed with screen pixels, not the user chosen dimentions for the graph.
    Private Sub gMouseMoveEvent(ByVal e As System.Windows.Forms.MouseEventArgs, ByVal gpanel As MyPanel, ByVal dsc As classDataSeriesCollection)

        ' Classifies the pointer position into a region stored on dsc.state_ri and picks a
        ' matching cursor. gMouseClickEvent later acts on that stored region.
        Dim c As Cursor
        Dim d As classDataSeries
        Dim mousepoint As Point

        c = Cursors.Default
        mousepoint.X = e.X
        mousepoint.Y = e.Y

        ' The region is reset on every move, so a click after leaving all regions does nothing.
        dsc.state_ri.mouse_region = enumGraphMouseRegion.NowhereImportant

        'check data series layout
        If dsc.state_ri.s_graph_rect.Contains(mousepoint) Then
            ' The plot rectangle is tested first, so legend entries are considered only when the
            ' pointer is outside it and the legend is shown.
            dsc.state_ri.mouse_region = enumGraphMouseRegion.GraphArea
            c = Cursors.Cross
        ElseIf dsc.state_ri.legend_shown = True Then
            ' All entries are scanned with no early exit, so if regions overlap, the last matching
            ' series sets mouse_regionindex, which holds its state_id. mouse_regionindex is not
            ' cleared when nothing matches.
            For Each d In dsc.state_arraylist_ds
                If d.state_legendregion.Contains(mousepoint) Then
                    dsc.state_ri.mouse_region = enumGraphMouseRegion.Legend
                    dsc.state_ri.mouse_regionindex = d.state_id
                    c = Cursors.Hand
                End If
            Next
        End If

        gpanel.Cursor = c

    End Sub

    'handle mouse click over the graph
    ' ####  #      # ##### #    #   ####  #      # #    #  ####  #    #
    '#    # #      #   #   #    #  #    # #      # #   #  #    # #   #
    '#      #      #   #   ######  #      #      # ####   #    # ####
    '#      #      #   #   #    #  #      #      # #  #   #    # #  #
    '#    # #      #   #   #    #  #    # #      # #   #  #    # #   #
    ' ####  ###### #   #   #    #   ####  ###### # #    #  ####  #    #
    Private Sub gMouseClickEvent(ByVal e As System.Windows.Forms.MouseEventArgs, ByVal dsc As classDataSeriesCollection, ByVal dclick As Boolean)

        ' Acts on the region set by the most recent gMouseMoveEvent for the same collection; the
        ' coordinates in e are not read here.
        Select Case dsc.state_ri.mouse_region
            Case enumGraphMouseRegion.GraphArea
                If dclick = True Then
                    RaiseEvent GraphEvent(Me, New structGraphEventArgs(structGraphEventArgs.enumGraphEvent.DoubleClick))
                Else
                    RaiseEvent GraphEvent(Me, New structGraphEventArgs(structGraphEventArgs.enumGraphEvent.SingleClick))
                End If
            Case enumGraphMouseRegion.Legend
                ' A legend click flips that series' enabled state, redraws so the change shows,
                ' and then notifies listeners.
                dsc.DSC_EnableToggleByIndex(dsc.state_ri.mouse_regionindex)

                gdrawRedraw()

                RaiseEvent GraphEvent(Me, New structGraphEventArgs(structGraphEventArgs.enumGraphEvent.DataSeriesChanged))
        End Select

    End Sub

    Private Sub Field_MainPanelDB_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Field_MainPanelDB.MouseMove
        ' The main panel works on state_dsc_ds and the statistics panel below on state_dsc_fd.
        ' Each collection has its own state_ri, so a panel's clicks use the region stored by that
        ' panel's own moves.
        gMouseMoveEvent(e, Field_MainPanelDB, state_data_collection.state_dsc_ds)
    End Sub

    Private Sub Field_MainPanelDB_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Field_MainPanelDB.MouseClick
        gMouseClickEvent(e, state_data_collection.state_dsc_ds, False)
    End Sub

    Private Sub Field_MainPanelDB_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Field_MainPanelDB.MouseDoubleClick
        gMouseClickEvent(e, state_data_collection.state_dsc_ds, True)
    End Sub

    Private Sub Field_StatisticsPanelDB_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Field_StatisticsPanelDB.MouseMove
        gMouseMoveEvent(e, Field_StatisticsPanelDB, state_data_collection.state_dsc_fd)
    End Sub

    Private Sub Field_StatisticsPanelDB_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Field_StatisticsPanelDB.MouseClick
        gMouseClickEvent(e, state_data_collection.state_dsc_fd, False)
    End Sub

#End Region


#Region "Debug"


    ''' <summary>
    ''' Reports the state_debug_disabled flag to callers outside the control.
    ''' </summary>
    Public Function debugIsDisabled() As Boolean
        Return state_debug_disabled
    End Function

    Private Sub debugAppendText(ByVal text As String, ByVal style As structDebugTextStyle)
        Field_Debug.SelectionFont = style.font
        Field_Debug.SelectionColor = style.fg
        Field_Debug.AppendText(text)
    End Sub

#End Region


End Class
