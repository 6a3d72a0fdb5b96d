''' <summary>
''' Pairs two series collections. state_dsc_ds holds the raw points and state_dsc_fd holds a
''' frequency distribution of their y values, and series at the same index are treated as partners.
''' DSCFD_AddDataSeries adds to both collections in one call, which keeps the indexes aligned. Axis
''' settings are mirrored crosswise: the data's y axis settings become the distribution's x axis,
''' while the distribution's y axis is pinned to a plain occurrence count. A point is appended to
''' the data collection first. Only if that succeeds, and the caller asks for it, is the
''' distribution bin for the y value (converted to Integer) incremented.
''' </summary>
Public Class classDataSeriesCollectionWithFDist
    'Base DS Collection that holds actual (x,y) points to be graphed
    Public state_dsc_ds As classDataSeriesCollection
    'DSC holding the Frequency distribution data
    Public state_dsc_fd As classDataSeriesCollection

    Sub New(ByVal title As String)
        state_dsc_ds = New classDataSeriesCollection
        ' The data legend always shows. The distribution legend auto-hides and its info panel is
        ' off.
        state_dsc_ds.state_ri.legend_autohide = False
        ' The data x axis is of type Time because DSCFD_TryAppendHistogramValue stores datestamp
        ' ticks as x.
        state_dsc_ds.state_ri.ri_xaxis.Init("X-Axis", enumGraphDimention.dX, enumGraphDimentionType.Time, enumUnitPrefix.unitary, enumUnitPrefix.unitary, "")
        state_dsc_ds.state_ri.ri_yaxis.Init("Y-Axis", enumGraphDimention.dY, enumGraphDimentionType.Double, enumUnitPrefix.unitary, enumUnitPrefix.unitary, "")

        state_dsc_fd = New classDataSeriesCollection
        state_dsc_fd.state_ri.legend_autohide = True
        state_dsc_fd.state_ri.infopanel_shown = False
        state_dsc_fd.state_ri.ri_xaxis.Init("X-Axis", enumGraphDimention.dX, enumGraphDimentionType.Double, enumUnitPrefix.unitary, enumUnitPrefix.unitary, "")
        state_dsc_fd.state_ri.ri_yaxis.Init("Occurances(x)", enumGraphDimention.dY, enumGraphDimentionType.Double, enumUnitPrefix.unitary, enumUnitPrefix.unitary, enumUnitPrefix.unitary, enumUnitPrefix.unitary, "")

        ' The title is set last, so both collections get it, with the distribution's wrapped as
        ' FDist(...).
        DSCFD_UpdateTitle(title)
    End Sub

    'DSC Classification Overrides
    Sub DSCFD_AddDataSeries(ByVal shortname As String, ByVal fullname As String, ByVal maxsize As Integer, ByVal maxsize_fdist As Integer, ByVal cullsort As enumGraphDPSortExpression, ByVal visuals As structGraphDataSeriesVisualSettings, ByVal enabled As Boolean, ByVal disabled_stats As Boolean)
        state_dsc_ds.DSC_AddDataSeries(shortname, fullname, maxsize, cullsort, visuals, enabled, disabled_stats)
        ' The graph type is set to MCA before the distribution series is added, so the
        ' distribution series is created with MCA.
        visuals.series_graphtype = enumGraphType.MCA
        ' The distribution series gets wrapped names and its own size limit, maxsize_fdist.
        state_dsc_fd.DSC_AddDataSeries("FDist(" & shortname & ")", "FDist(" & fullname & ")", maxsize_fdist, cullsort, visuals, enabled, disabled_stats)
    End Sub

    'DSC_FD Classification Update Overrides
    Public Sub DSCFD_UpdateTitle(ByVal newtitle As String)
        state_dsc_ds.state_title = newtitle
        state_dsc_fd.state_title = "FDist(" & newtitle & ")"
    End Sub
    Public Sub DSCFD_UpdateXAxisTitle(ByVal newtitle As String)
        state_dsc_ds.state_ri.ri_xaxis.s_axistitle = newtitle
        ' The data x axis has no counterpart in the distribution, so the distribution's y title is
        ' reset to its fixed occurrence label.
        state_dsc_fd.state_ri.ri_yaxis.s_axistitle = "Occurances(x)"
    End Sub
    Public Sub DSCFD_UpdateYAxisTitle(ByVal newtitle As String)
        state_dsc_ds.state_ri.ri_yaxis.s_axistitle = newtitle
        ' The distribution bins y values, so the data's y title also labels the distribution's x
        ' axis.
        state_dsc_fd.state_ri.ri_xaxis.s_axistitle = newtitle
    End Sub
    Public Sub DSCFD_UpdateXAxisBaseUnits(ByVal newunits As enumUnitPrefix)
        state_dsc_ds.state_ri.ri_xaxis.UpdateBaseUnits(newunits)
        ' The distribution's y axis counts occurrences, so its units are forced to unitary
        ' whatever is passed.
        state_dsc_fd.state_ri.ri_yaxis.UpdateBaseUnits(enumUnitPrefix.unitary)
    End Sub
    Public Sub DSCFD_UpdateYAxisBaseUnits(ByVal newunits As enumUnitPrefix)
        state_dsc_ds.state_ri.ri_yaxis.UpdateBaseUnits(newunits)
        state_dsc_fd.state_ri.ri_xaxis.UpdateBaseUnits(newunits)
    End Sub
    Public Sub DSCFD_UpdateXAxisScaledUnitsMin(ByVal newunits As enumUnitPrefix)
        state_dsc_ds.state_ri.ri_xaxis.units_prefix_min = newunits
        state_dsc_fd.state_ri.ri_yaxis.units_prefix_min = enumUnitPrefix.unitary
    End Sub
    Public Sub DSCFD_UpdateYAxisScaledUnitsMin(ByVal newunits As enumUnitPrefix)
        state_dsc_ds.state_ri.ri_yaxis.units_prefix_min = newunits
        state_dsc_fd.state_ri.ri_xaxis.units_prefix_min = newunits
    End Sub
    Public Sub DSCFD_UpdateXAxisScaledUnitsMax(ByVal newunits As enumUnitPrefix)
        state_dsc_ds.state_ri.ri_xaxis.units_prefix_max = newunits
        state_dsc_fd.state_ri.ri_yaxis.units_prefix_max = enumUnitPrefix.unitary
    End Sub
    Public Sub DSCFD_UpdateYAxisScaledUnitsMax(ByVal newunits As enumUnitPrefix)
        state_dsc_ds.state_ri.ri_yaxis.units_prefix_max = newunits
        state_dsc_fd.state_ri.ri_xaxis.units_prefix_max = newunits
    End Sub
    Public Sub DSCFD_UpdateXAxisPreferredUnits(ByVal newunits As enumUnitPrefix)
        state_dsc_ds.state_ri.ri_xaxis.units_prefix_preferred = newunits
        state_dsc_fd.state_ri.ri_yaxis.units_prefix_preferred = enumUnitPrefix.unitary
    End Sub
    Public Sub DSCFD_UpdateYAxisPreferredUnits(ByVal newunits As enumUnitPrefix)
        state_dsc_ds.state_ri.ri_yaxis.units_prefix_preferred = newunits
        state_dsc_fd.state_ri.ri_xaxis.units_prefix_preferred = newunits
    End Sub
    Public Sub DSCFD_UpdateXAxisUnitPostfix(ByVal value As String)
        state_dsc_ds.state_ri.ri_xaxis.s_unitpostfix = value
        state_dsc_fd.state_ri.ri_yaxis.s_unitpostfix = ""
    End Sub
    Public Sub DSCFD_UpdateYAxisUnitPostfix(ByVal value As String)
        state_dsc_ds.state_ri.ri_yaxis.s_unitpostfix = value
        state_dsc_fd.state_ri.ri_xaxis.s_unitpostfix = value
    End Sub
    Public Sub DSCFD_UpdateXAxisFactor(ByVal value As Double)
        ' Only the x factor maps 0 to 1. DSCFD_UpdateYAxisFactor passes 0 through to both axes.
        If value = 0 Then
            value = 1
        End If
        state_dsc_ds.state_ri.ri_xaxis.v_factor = value
        ' The occurrence axis is kept unscaled, with factor 1 here and offset 0 in
        ' DSCFD_UpdateXAxisOffset.
        state_dsc_fd.state_ri.ri_yaxis.v_factor = 1
    End Sub
    Public Sub DSCFD_UpdateYAxisFactor(ByVal value As Double)
        state_dsc_ds.state_ri.ri_yaxis.v_factor = value
        state_dsc_fd.state_ri.ri_xaxis.v_factor = value
    End Sub
    Public Sub DSCFD_UpdateXAxisOffset(ByVal value As Double)
        state_dsc_ds.state_ri.ri_xaxis.v_offset = value
        state_dsc_fd.state_ri.ri_yaxis.v_offset = 0
    End Sub
    Public Sub DSCFD_UpdateYAxisOffset(ByVal value As Double)
        state_dsc_ds.state_ri.ri_yaxis.v_offset = value
        state_dsc_fd.state_ri.ri_xaxis.v_offset = value
    End Sub
    Public Sub DSCFD_ClearFDist(ByVal zeroonly As Boolean)
        ' The data cursor's state_id selects the distribution series to clear, which relies on the
        ' indexes being aligned. With no cursor, nothing happens.
        If state_dsc_ds.state_cursor_ds IsNot Nothing Then
            Dim series As Integer = state_dsc_ds.state_cursor_ds.state_id
            ' When zeroonly is set, the counters are reset and the bins are kept. Otherwise the
            ' series' data is cleared entirely.
            If zeroonly Then
                state_dsc_fd.FDC_ResetCounters(series)
            Else
                state_dsc_fd.DSC_ClearData(series)
            End If
        End If
    End Sub
    Public Sub DSCFD_ClearAllData()
        state_dsc_ds.DSC_ClearAllData()
        state_dsc_fd.DSC_ClearAllData()
    End Sub
    Public Sub DSCFD_EnableToggleByIndex(ByVal index As Integer)
        ' Only the data collection's enable flag changes; the distribution series keeps its own
        ' flag.
        state_dsc_ds.DSC_EnableToggleByIndex(index)
    End Sub

    Public Function DSCFD_TryGetDataSeriesByIndex(ByVal index As Integer) As classDataSeries
        Return state_dsc_ds.DSC_TryGetDataSeriesByIndex(index)
    End Function
    Public Function DSCFD_TryGetFDistSeriesByIndex(ByVal index As Integer) As classDataSeries
        Return state_dsc_fd.DSC_TryGetDataSeriesByIndex(index)
    End Function
    Public Function DSCFD_CursorGet() As classDataSeries
        ' The cursor lives in the data collection only.
        Return state_dsc_ds.state_cursor_ds
    End Function
    Public Function DSCFD_CursorSetByIndex(ByVal index As Integer) As classDataSeries
        Return state_dsc_ds.DSC_CursorSetByIndex(index)
    End Function
    Public Function DSCFD_CursorNext() As classDataSeries
        Return state_dsc_ds.DSC_CursorNext()
    End Function
    Function DSCFD_TryAppendHistogramValue(ByVal series As Integer, ByVal value As Double, ByVal datestamp As DateTime, ByVal notes As String, ByVal fdist_enabled As Boolean) As Boolean
        Dim dp As New classDataPoint
        dp.dp_notes = notes
        dp.dv_x.datestamp = datestamp
        ' x is the datestamp in ticks, to match the Time-typed x axis.
        dp.dv_x.valued = datestamp.Ticks
        dp.dv_y.valued = value

        Return DSCFD_TryAppendHistogramValueFromDataPoint(series, dp, fdist_enabled)
    End Function
    Function DSCFD_TryAppendValue(ByVal series As Integer, ByVal xvalue As Double, ByVal yvalue As Double, ByVal notes As String, ByVal fdist_enabled As Boolean) As Boolean
        Dim dp As New classDataPoint
        dp.dp_notes = notes
        ' Here x comes from the caller, and the datestamp is just the current local time.
        dp.dv_x.datestamp = Now()
        dp.dv_x.valued = xvalue
        dp.dv_y.valued = yvalue

        Return DSCFD_TryAppendHistogramValueFromDataPoint(series, dp, fdist_enabled)
    End Function
    Function DSCFD_TryAppendHistogramValueFromDataPoint(ByVal series As Integer, ByVal dp As classDataPoint, ByVal fdist_enabled As Boolean) As Boolean
        Try
            ' VB rounds to the nearest integer when converting, with halves going to the even
            ' value: 2.5 gives 2 and 3.5 gives 4. A y value too large for Integer, or NaN, throws
            ' here, before anything is appended.
            Dim cluster As Integer = dp.dv_y.valued 'cast to integer for frequency distribution binning
            If state_dsc_ds.DSC_TryAppendHistogramValueFromDataPoint(series, dp) = True Then
                If fdist_enabled = True Then
                    ' The result reflects the distribution update. That reports True whenever the
                    ' distribution series at this index exists.
                    Return state_dsc_fd.FDC_AddOrIncFrequency(series, cluster)
                Else
                    Return True
                End If
            End If
        Catch ex As Exception
        End Try
        Return False
    End Function

    Function DSCFD_TryUpdateValueXIndex(ByVal series As Integer, ByVal xindex As Integer, ByVal yvalue As Double, ByVal fdist_enabled As Boolean) As Boolean
        If state_dsc_ds.DSC_TryUpdateValueXIndex(series, xindex, yvalue) = True Then
            If fdist_enabled = False Then
                Return True
            Else
                ' yvalue is implicitly converted to Integer for the bin. There is no Try here, so
                ' a conversion exception reaches the caller.
                Return state_dsc_fd.FDC_AddOrIncFrequency(series, yvalue)
            End If
        End If
        Return False
    End Function
End Class
