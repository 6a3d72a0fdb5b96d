''' <summary>
''' Keeps an ordered list of data series, a cursor that points at one of them, render settings, and
''' statistics that cover several series at once. DSC_AddDataSeries stores each series' list
''' position in its state_id, so index lookups, cursor stepping and enable changes all use the same
''' number. Data changes and enable changes end by calling DSC_StatsRebuildAll, which recomputes
''' min, max, sum, count, range and mean. Only series that are enabled, or disabled but flagged to
''' keep stats, feed those statistics. When an enable change leaves no series enabled, the series
''' after the changed index is enabled.
''' </summary>
Public Class classDataSeriesCollection
    Public state_title As String = "DataSeriesCollection"
    ''' <summary>
    ''' Series are held in insertion order, and no method here removes them, so a series' position
    ''' stays equal to its state_id.
    ''' </summary>
    Public state_arraylist_ds As New ArrayList
    Public state_cursor_ds As classDataSeries
    ''' <summary>
    ''' Holds the last index passed to DSC_CursorSetByIndex. DSC_CursorNext moves state_cursor_ds
    ''' but leaves this value unchanged.
    ''' </summary>
    Public state_cursor_index As Integer
    Public state_bitmap As Bitmap
    ''' <summary>
    ''' Render settings. DSC_TryGetGraphSubTitle reads legend_useshortnames from here, and
    ''' DSC_UpdateXAxisHistogramSize writes the x axis histogram span here.
    ''' </summary>
    Public state_ri As structGraph2DRenderInformation

    ''' <summary>
    ''' These aggregates are rebuilt by DSC_StatsRebuildAll from each series' own stats_ds_* values.
    ''' </summary>
    Public stats_dsc_min As New classDataPoint
    Public stats_dsc_max As New classDataPoint
    Public stats_dsc_sum As New classDataPoint
    Public stats_dsc_range As New classDataPoint
    Public stats_dsc_count As Integer = 0
    Public stats_dsc_mean As New classDataPoint


    Sub New()
        ' The cursor starts empty, so the first DSC_CursorNext lands on index 0.
        state_cursor_ds = Nothing
    End Sub


    '-----Primitive Data-----
    Sub DSC_AddDataSeries(ByVal shortname As String, ByVal fullname As String, ByVal maxsize As Integer, ByVal cullsort As enumGraphDPSortExpression, ByVal visuals As structGraphDataSeriesVisualSettings, ByVal enabled As Boolean, ByVal disabled_stats As Boolean)
        Dim newseries As New classDataSeries(shortname, fullname, maxsize, cullsort, visuals, enabled, disabled_stats)
        ' ArrayList.Add returns the index of the new element. For example, the third series added
        ' gets state_id 2.
        Dim dsindex As Integer = state_arraylist_ds.Add(newseries)
        newseries.state_id = dsindex
    End Sub
    Sub DSC_ClearData(ByVal series As Integer)
        Dim dstarget As classDataSeries = DSC_TryGetDataSeriesByIndex(series)
        If dstarget IsNot Nothing Then
            dstarget.DS_ClearData()
            DSC_StatsRebuildAll()
        End If
    End Sub
    Sub DSC_ClearAllData()
        For Each ds As classDataSeries In state_arraylist_ds
            ds.DS_ClearData()
        Next
        DSC_StatsRebuildAll()
    End Sub
    Function DSC_CountSeries() As Integer
        Return state_arraylist_ds.Count
    End Function
    Function DSC_CountEnabledSeries() As Integer
        ' The function name is used as the running counter, so the result starts at 0.
        DSC_CountEnabledSeries = 0
        For Each ds As classDataSeries In state_arraylist_ds
            If ds.state_enabled = True Then
                DSC_CountEnabledSeries = DSC_CountEnabledSeries + 1
            End If
        Next
    End Function
    Function DSC_CursorSetByIndex(ByVal index As Integer) As classDataSeries
        ' The index is stored even when it is out of range; in that case the cursor becomes
        ' Nothing.
        state_cursor_index = index
        state_cursor_ds = DSC_TryGetDataSeriesByIndex(index)
        Return state_cursor_ds
    End Function
    Function DSC_CursorNext() As classDataSeries
        ' The next series is found from the cursor's state_id and wraps after the last one. With 3
        ' series, a cursor at id 2 moves to 0. With no series, the result is Nothing.
        If state_cursor_ds IsNot Nothing Then
            Dim lastseries_id As Integer = state_cursor_ds.state_id
            state_cursor_ds = DSC_TryGetDataSeriesByIndexNext(lastseries_id)
        Else
            state_cursor_ds = DSC_TryGetDataSeriesByIndex(0)
        End If
        Return state_cursor_ds
    End Function
    Function DSC_GraphTypeTryChange(ByVal newtype As enumGraphType) As Boolean
        If state_cursor_ds IsNot Nothing Then
            state_cursor_ds.state_visualsettings.series_graphtype = newtype
            Return True
        End If
        Return False
    End Function
    Function DSC_GraphTypeTryNext() As Boolean
        Dim grapht As enumGraphType
        Dim enumgraph() As enumGraphType
        Dim index As Integer = 0
        If state_cursor_ds IsNot Nothing Then
            grapht = state_cursor_ds.state_visualsettings.series_graphtype
            ' Enum.GetValues returns the members sorted by value. The current value's position
            ' plus one, wrapped to 0 past the end, gives the next type. A value that is not a
            ' defined member yields IndexOf -1, so it moves to the first member.
            enumgraph = DirectCast([Enum].GetValues(GetType(enumGraphType)), enumGraphType())
            ' Any exception is swallowed, and the function then reports False.
            Try
                index = Array.IndexOf(enumgraph, grapht)
                index = index + 1
                If index >= enumgraph.Count Then
                    index = 0
                End If
                state_cursor_ds.state_visualsettings.series_graphtype = enumgraph(index)
                Return True
            Catch ex As Exception
            End Try
        End If
        Return False
    End Function
    Function DSC_GraphLineFormatTryNext() As Boolean
        Dim lnformat As enumGraphLineFormat
        Dim enumformat() As enumGraphLineFormat
        Dim index As Integer = 0
        If state_cursor_ds IsNot Nothing Then
            lnformat = state_cursor_ds.state_visualsettings.series_linevisualsettings.line_format
            ' This is the same cycling scheme as the graph type, applied to the line format of the
            ' cursor series.
            enumformat = DirectCast([Enum].GetValues(GetType(enumGraphLineFormat)), enumGraphLineFormat())
            Try
                index = Array.IndexOf(enumformat, lnformat)
                index = index + 1
                If index >= enumformat.Count Then
                    index = 0
                End If
                state_cursor_ds.state_visualsettings.series_linevisualsettings.line_format = enumformat(index)
                Return True
            Catch ex As Exception
            End Try
        End If
        Return False
    End Function
    Private Sub DSC_TryEnableNextIndex(ByVal index As Integer)
        ' The next index wraps. With a single series, the next after 0 is 0 again, so that series
        ' is re-enabled.
        Dim next_ds As classDataSeries = DSC_TryGetDataSeriesByIndexNext(index)
        If next_ds IsNot Nothing Then
            next_ds.state_enabled = True
        End If
    End Sub
    Function DSC_EnableToggleByIndex(ByVal index As Integer) As Boolean
        If index < DSC_CountSeries() Then
            Dim ds As classDataSeries = state_arraylist_ds.Item(index)
            ds.state_enabled = Not ds.state_enabled
            Dim enabled_count As Integer = DSC_CountEnabledSeries()
            ' If this toggle turned off the only enabled series, the following one is enabled
            ' instead. For example, with 3 series and only series 1 on, toggling 1 turns on 2.
            If enabled_count = 0 Then
                DSC_TryEnableNextIndex(index)
            End If
            DSC_StatsRebuildAll()
            Return True
        End If
        Return False
    End Function
    Sub DSC_EnableSingleDSByIndex(ByVal index As Integer)
        If index < DSC_CountSeries() Then
            ' The series whose state_id matches is enabled and every other series is disabled. The
            ' fallback below only runs if no state_id matched.
            For Each cds As classDataSeries In state_arraylist_ds
                If cds.state_id = index Then
                    cds.state_enabled = True
                Else
                    cds.state_enabled = False
                End If
            Next
            Dim enabled_count As Integer = DSC_CountEnabledSeries()
            If enabled_count = 0 Then
                DSC_TryEnableNextIndex(index)
            End If

            DSC_StatsRebuildAll()
        End If
    End Sub
    Sub DSC_ChangeDSEnableByIndex(ByVal index As Integer, ByVal enabled As Boolean)
        If index < DSC_CountSeries() Then
            ' Only the matching series changes; every other series keeps its flag.
            For Each cds As classDataSeries In state_arraylist_ds
                If cds.state_id = index Then
                    cds.state_enabled = enabled
                End If
            Next
            Dim enabled_count As Integer = DSC_CountEnabledSeries()
            If enabled_count = 0 Then
                DSC_TryEnableNextIndex(index)
            End If

            DSC_StatsRebuildAll()
        End If
    End Sub
    Function DSC_IsSeriesEnabled(ByVal index As Integer) As Boolean
        Dim result As Boolean = False
        Dim ds As classDataSeries = DSC_TryGetDataSeriesByIndex(index)
        If ds IsNot Nothing Then
            result = ds.state_enabled
        End If
        Return result
    End Function
    Function DSC_TryGetGraphSubTitle() As String
        ' A subtitle is produced only when exactly one series is enabled. Otherwise the result is
        ' an empty string.
        If DSC_CountEnabledSeries() = 1 Then
            For Each cds As classDataSeries In state_arraylist_ds
                If cds.state_enabled = True Then
                    If state_ri.legend_useshortnames Then
                        Return cds.state_name_short
                    Else
                        Return cds.state_name_full
                    End If
                End If
            Next
        End If
        Return ""
    End Function
    Function DSC_TryGetDataSeriesByIndex(ByVal index As Integer) As classDataSeries
        ' Both bounds are checked, so negative or too-large indexes return Nothing instead of
        ' throwing.
        If state_arraylist_ds.Count > index And index >= 0 Then
            Return state_arraylist_ds.Item(index)
        End If
        Return Nothing
    End Function
    Function DSC_TryGetDataSeriesByIndexPrevious(ByVal index As Integer) As classDataSeries
        ' This wraps to the last series. With an empty list, newi is -1 and the result is Nothing.
        Dim newi As Integer = index - 1
        If newi < 0 Then
            newi = DSC_CountSeries() - 1
        End If
        Return DSC_TryGetDataSeriesByIndex(newi)
    End Function
    Function DSC_TryGetDataSeriesByIndexNext(ByVal index As Integer) As classDataSeries
        Dim newi As Integer = index + 1
        ' This wraps to index 0. With an empty list, newi becomes 0, which still fails the bounds
        ' check and returns Nothing.
        If newi >= DSC_CountSeries() Then
            newi = 0
        End If
        Return DSC_TryGetDataSeriesByIndex(newi)
    End Function
    ''' <summary>
    ''' Returns the first series whose short name matches, or Nothing if none matches.
    ''' </summary>
    Function DSC_TryGetDataSeriesByShortName(ByVal shortname As String) As classDataSeries
        For Each cds As classDataSeries In state_arraylist_ds
            If cds.state_name_short = shortname Then
                Return cds
            End If
        Next
        Return Nothing
    End Function

    Sub DSC_UpdateXAxisHistogramSize(ByVal samples As Integer, ByVal samplepersecond As Integer)
        ' VB's / is floating-point division, so 500 samples at 1000 per second give a 0.5 s span.
        ' A zero rate makes the quotient infinite or NaN, and TimeSpan.FromSeconds throws on those
        ' values.
        state_ri.ri_xaxis.histogram_size = TimeSpan.FromSeconds(samples / samplepersecond)
    End Sub

    '-----Stats-----
    Private Sub DSC_StatsRebuildAll()
        ' The first contributing series seeds the accumulators by copying its stats. Each later
        ' series merges into them through DS_StatsUpdate, and the counts are summed.
        Dim first As Boolean = False
        For Each ds As classDataSeries In state_arraylist_ds
            ' Disabled series still contribute when state_disabled_stats is set.
            If ds.state_enabled Or ds.state_disabled_stats Then
                If first = False Then
                    stats_dsc_min.DP_CopyFrom(ds.stats_ds_min)
                    stats_dsc_max.DP_CopyFrom(ds.stats_ds_max)
                    stats_dsc_sum.DP_CopyFrom(ds.stats_ds_sum)
                    stats_dsc_count = ds.DS_CountDataPoints
                    first = True
                Else
                    ds.DS_StatsUpdate(stats_dsc_min, stats_dsc_max, stats_dsc_sum)
                    stats_dsc_count = stats_dsc_count + ds.DS_CountDataPoints
                End If
            End If
        Next

        ' Range and mean are derived only after the loop, from the merged min, max, sum and count.
        stats_dsc_range.DP_StatsCalculateRange(stats_dsc_min, stats_dsc_max)

        stats_dsc_mean.DP_StatsCalculateMean(stats_dsc_sum, stats_dsc_count)
    End Sub
    Function DSC_TryAppendHistogramValueFromDataPoint(ByVal series As Integer, ByVal dp As classDataPoint) As Boolean
        Dim ds As classDataSeries = DSC_TryGetDataSeriesByIndex(series)
        If ds IsNot Nothing Then
            ' Stats are rebuilt only when the series accepted the point.
            If ds.DS_TryAppendDataPoint(dp) = True Then
                DSC_StatsRebuildAll()
                Return True
            End If
        End If
        Return False
    End Function
    Function DSC_TryUpdateValueXIndex(ByVal series As Integer, ByVal xindex As Integer, ByVal yvalue As Double) As Boolean
        Dim ds As classDataSeries = DSC_TryGetDataSeriesByIndex(series)
        If ds IsNot Nothing Then
            ' Stats are rebuilt only when the series reports that the update succeeded.
            If ds.DS_TryUpdateDataPointXIndex(xindex, yvalue) = True Then
                DSC_StatsRebuildAll()
                Return True
            End If
        End If
        Return False
    End Function
    Function FDC_AddOrIncFrequency(ByVal series As Integer, ByVal value As Integer) As Boolean
        Dim ds As classDataSeries = DSC_TryGetDataSeriesByIndex(series)
        If ds IsNot Nothing Then
            ' True is returned whenever the series exists. The result of the frequency operation
            ' itself is not checked.
            ds.FD_AddOrIncFrequency(value)
            DSC_StatsRebuildAll()
            Return True
        End If
        Return False
    End Function
    Function FDC_AddOrSetFrequency(ByVal series As Integer, ByVal value As Integer, ByVal count As Integer) As Boolean
        Dim ds As classDataSeries = DSC_TryGetDataSeriesByIndex(series)
        If ds IsNot Nothing Then
            ds.FD_AddOrSetFrequency(value, count)
            DSC_StatsRebuildAll()
            Return True
        End If
        Return False
    End Function
    Function FDC_ResetCounters(ByVal series As Integer) As Boolean
        Dim ds As classDataSeries = DSC_TryGetDataSeriesByIndex(series)
        If ds IsNot Nothing Then
            ' The counters are reset rather than the bins removed; stats are still rebuilt so the
            ' aggregates follow.
            ds.FD_ResetCounters()
            DSC_StatsRebuildAll()
            Return True
        End If
        Return False
    End Function
End Class
