''' <summary>
''' Covers the graph at three levels: a hosted controlGraph checked by the colour of its rendered
''' pixels, axis ranging run directly on a series collection, and the running statistics of one
''' size-limited series. The drawing test configures one line series, feeds it timestamped values,
''' captures the inner panel to a bitmap and counts pixels of the series colour. The axis tests
''' build a collection through the Collection helper, then call DimentionAxis with different
''' settings on the collection's y or x axis render settings. Each test builds its own objects, so
''' no state passes between them.
''' </summary>
Public Class GraphDrawTests
    <Fact>
    Sub AppendedSeriesIsDrawnInItsColour()
        Using host As New Form, graph As New controlGraph
            host.ClientSize = New Size(400, 300)
            graph.Dock = DockStyle.Fill
            host.Controls.Add(graph)
            Dim settings As structGraphDataSeriesVisualSettings = graph.gdataGetDefaultDataSeriesVisualSettings()
            settings.series_graphtype = enumGraphType.Line
            settings.series_linevisualsettings.line_format = enumGraphLineFormat.PointsOnly
            settings.series_linevisualsettings.line_markertype = enumGraphMarkerType.Square
            settings.series_linevisualsettings.line_markersize = 3
            ' The fully opaque ARGB 0, 200, 0 set here is the exact colour the pixel scan counts,
            ' so the two must stay identical.
            settings.series_color.BuildBarSet(Color.FromArgb(255, 0, 200, 0), graph.ColourPlotAreaBackColor, 255, 0.2)
            graph.GraphXAxisAutorange = True
            graph.GraphYAxisAutorange = True
            ' The window arguments 120 and 2 give a 60-second time axis, as the axis test below
            ' checks. That window holds every point appended here, whose stamps run from 24 down
            ' to 5 seconds in the past.
            graph.gdataUpdateHistogramWindow(120, 2)
            graph.gdataAddSeries("S", "Series", 100, 100, settings, True, True)
            For i As Integer = 1 To 20
                graph.gdataAppendNewValue(0, i * 5, Now.AddSeconds(i - 25))
            Next
            host.Show()
            ' One DoEvents lets the form lay out and paint the control before the panel is
            ' captured.
            Application.DoEvents()
            Dim panel As Control = graph.Field_MainPanelDB
            Using bmp As New Bitmap(panel.Width, panel.Height)
                panel.DrawToBitmap(bmp, New Rectangle(0, 0, bmp.Width, bmp.Height))
                Dim found As Integer = 0
                For x As Integer = 0 To bmp.Width - 1
                    For y As Integer = 0 To bmp.Height - 1
                        If bmp.GetPixel(x, y).ToArgb() = Color.FromArgb(255, 0, 200, 0).ToArgb() Then found += 1
                    Next
                Next
                ' The bound of 20 * 25 asks for more than 25 matching pixels per appended point on
                ' average, so a few stray pixels of the series colour cannot pass.
                Assert.True(found > 20 * 25, "series pixels: " & found)
            End Using
        End Using
    End Sub
End Class

Public Class AxisTests
    ''' <summary>
    ''' Collection adds one unsorted series of capacity 100 and appends each value to series 0 at x
    ''' 0. It returns the inner collection that the axis code works on.
    ''' </summary>
    Private Function Collection(ParamArray values() As Double) As classDataSeriesCollection
        Dim c As New classDataSeriesCollectionWithFDist("t")
        c.DSCFD_AddDataSeries("a", "a", 100, 100, enumGraphDPSortExpression.NotSorted, New structGraphDataSeriesVisualSettings, True, True)
        For Each v As Double In values
            c.DSCFD_TryAppendValue(0, 0, v, "", False)
        Next
        Return c.state_dsc_ds
    End Function

    ''' <summary>
    ''' Axis sets the fixed range to -5..5 and the passband to 0..200 on every call, so cases differ
    ''' only in the settings and the passband switch. The axis length is 300.
    ''' </summary>
    Private Function Axis(ByVal dsc As classDataSeriesCollection, ByVal s As structGraphAxisSettings, Optional ByVal passband As Boolean = False) As structGraphAxisRenderSettings
        Dim ri As structGraphAxisRenderSettings = dsc.state_ri.ri_yaxis
        ri.v_minmax_fixed.Init(-5, 5)
        ri.pb_active = passband
        ri.pb_minmax.Init(0, 200)
        ri.DimentionAxis(dsc, 300, s)
        Return ri
    End Function

    <Fact>
    Sub RangeFollowsAutorangeOriginPassbandAndGutter()
        Dim dsc As classDataSeriesCollection = Collection(10, 60, 110)
        Dim s As New structGraphAxisSettings
        s.Init(True, False, False, False)
        Dim ri As structGraphAxisRenderSettings = Axis(dsc, s)
        ' With only the first flag set, the range follows the data from 10 to 110. Ticks snap to
        ' 50, and the first tick is 50, the first multiple of 50 at or above 10.
        Assert.Equal({10.0, 110.0}, {ri.v_minmax.Min, ri.v_minmax.Max})
        Assert.Equal(50.0, ri.tick_size_snapped)
        Assert.Equal(50.0, ri.tick_first)

        s.Init(True, True, False, False)
        ri = Axis(dsc, s)
        ' The second flag pulls the minimum down to 0, so the first tick moves to 0 as well.
        Assert.Equal({0.0, 110.0}, {ri.v_minmax.Min, ri.v_minmax.Max})
        Assert.Equal(0.0, ri.tick_first)

        s.Init(False, True, False, False)
        ri = Axis(dsc, s)
        ' With the first flag cleared, the fixed -5..5 range is used even though the second flag
        ' is still set.
        Assert.Equal({-5.0, 5.0}, {ri.v_minmax.Min, ri.v_minmax.Max})
        Assert.Equal(-5.0, ri.tick_first)

        s.Init(True, False, False, False)
        ' An active passband replaces the data range with its own 0..200.
        ri = Axis(dsc, s, True)
        Assert.Equal({0.0, 200.0}, {ri.v_minmax.Min, ri.v_minmax.Max})

        ' This case runs with the passband off and the first flag set, adding a 10 percent gutter.
        ' It expects 0 to 121, compared to six decimal places because the result is floating
        ' point.
        s.gutter_pc = 10
        ri = Axis(dsc, s)
        Assert.Equal(0.0, ri.v_minmax.Min, 6)
        Assert.Equal(121.0, ri.v_minmax.Max, 6)
        Assert.Equal(0.0, ri.tick_first)
    End Sub

    <Fact>
    Sub ClearingDataResetsTheCollectionStats()
        ' Both the single-series clear and the clear-all must bring the count and the min and max
        ' statistics back to zero.
        For Each clear As Action(Of classDataSeriesCollection) In {Sub(c) c.DSC_ClearData(0), Sub(c) c.DSC_ClearAllData()}
            Dim dsc As classDataSeriesCollection = Collection(10, 60, 110)
            clear(dsc)
            Assert.Equal(0, dsc.stats_dsc_count)
            Assert.Equal({0.0, 0.0}, {dsc.stats_dsc_min.dv_y.valued, dsc.stats_dsc_max.dv_y.valued})
        Next
    End Sub

    <Fact>
    Sub TimeAxisEndsNowAndSpansTheHistogramWindow()
        Dim dsc As classDataSeriesCollection = Collection(1, 2)
        dsc.DSC_UpdateXAxisHistogramSize(120, 2)
        Dim s As New structGraphAxisSettings
        s.Init(True, False, False, False)
        Dim ri As structGraphAxisRenderSettings = dsc.state_ri.ri_xaxis
        ri.DimentionAxis(dsc, 300, s)
        ' With window arguments 120 and 2, the x axis must span 60 seconds in ticks, give or take
        ' 10000 ticks (1 ms). Its end must fall within the last second before now.
        Assert.InRange(ri.v_minmax.Range, TimeSpan.FromSeconds(60).Ticks - 10000, TimeSpan.FromSeconds(60).Ticks + 10000)
        Assert.InRange(Now.Ticks - ri.v_minmax.Max, 0, TimeSpan.FromSeconds(1).Ticks)
    End Sub
End Class

Public Class DataSeriesTests
    <Fact>
    Sub SeriesKeepsMaxsizePointsAndItsStatsFollow()
        ' The capacity is 3, so a fourth append has to evict a point.
        Dim ds As New classDataSeries("a", "a", 3, enumGraphDPSortExpression.NotSorted, New structGraphDataSeriesVisualSettings, True, True)
        For Each v As Double In {5, 1, 9}
            Dim dp As New classDataPoint
            dp.dv_y.valued = v
            Assert.True(ds.DS_TryAppendDataPoint(dp))
        Next
        ' For 5, 1 and 9: min 1, max 9, mean 15 / 3 = 5.
        Assert.Equal({1.0, 9.0, 5.0}, {ds.stats_ds_min.dv_y.valued, ds.stats_ds_max.dv_y.valued, ds.stats_ds_mean.dv_y.valued})

        Dim extra As New classDataPoint
        extra.dv_y.valued = 4
        ' Appending to the full series still succeeds and the count stays at 3, so the oldest
        ' point (5) is dropped. That leaves 1, 9 and 4, with mean 14 / 3 while min and max are
        ' unchanged.
        Assert.True(ds.DS_TryAppendDataPoint(extra))
        Assert.Equal(3, ds.DS_CountDataPoints())
        Assert.Equal({1.0, 9.0, 14.0 / 3}, {ds.stats_ds_min.dv_y.valued, ds.stats_ds_max.dv_y.valued, ds.stats_ds_mean.dv_y.valued})

        Assert.True(ds.DS_TryRemoveFirstDataPoint(enumGraphDPSortExpression.NotSorted))
        ' Removing the first point leaves 9 and 4, so min becomes 4 and the mean 6.5. The
        ' statistics are therefore recomputed on removal too.
        Assert.Equal({4.0, 9.0, 6.5}, {ds.stats_ds_min.dv_y.valued, ds.stats_ds_max.dv_y.valued, ds.stats_ds_mean.dv_y.valued})
    End Sub
End Class
