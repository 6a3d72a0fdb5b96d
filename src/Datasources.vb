''' <summary>
''' Stores time-stamped values grouped into three-component points and keeps running statistics over
''' a bounded list of those points. classDataValue pairs a Double with a DateTime and supplies
''' per-field min/max, sum, range and mean helpers; classDataPoint applies each helper to its x, y
''' and z components in turn. classDataSeries holds points in an ArrayList capped at state_maxsize,
''' evicting the point at index 0 (after an optional sort) when full, and keeps stats_ds_min,
''' stats_ds_max and stats_ds_sum up to date incrementally before DS_StatsFinalise derives range and
''' mean from them. The FD_ members reuse the same points as a histogram: x is the bucket value, y
''' its occurrence count and z its share of all counts.
''' </summary>
Public Class classDataValue
    Public datestamp As DateTime
    Public valued As Double
    Sub New()
        DV_Reset()
    End Sub

    ''' <summary>
    ''' Every new or reset value starts at 0 stamped with the current time, so cleared statistics on
    ''' an empty series read 0 at the moment of clearing.
    ''' </summary>
    Sub DV_Reset()
        datestamp = Now()
        valued = 0
    End Sub
    Sub DV_CopyFrom(ByVal source As classDataValue)
        valued = source.valued
        datestamp = source.datestamp
    End Sub

    ''' <summary>
    ''' No return type is declared, so the result is an Object holding either a DateTime or a
    ''' Double; any field other than Datestamp yields the value.
    ''' </summary>
    Public Function DV_SortExpression(ByVal field As enumDataValueField)
        Select Case field
            Case enumDataValueField.Datestamp
                Return datestamp
            Case Else
                Return valued
        End Select
    End Function

    Function DV_strValue() As String
        Dim value As String = ""
        ' Gives "[" then the value in default formatting, then the timestamp as day/month/year and
        ' 24-hour time, then "]"; for example, 2.5 starts "[2.5, ".
        value &= "[" & valued & ", " & datestamp.ToString("dd/MM/yyyy HH:mm:ss") & "]"
        Return value
    End Function

    ''' <summary>
    ''' Value and timestamp are tracked independently, so a bound can mix fields from different
    ''' points: with min (3, t1) and this (5, t0) where t0 is earlier than t1, min becomes (3, t0).
    ''' The bounds are changed in place.
    ''' </summary>
    Sub DV_StatsUpdateMinMax(ByRef dv_min As classDataValue, ByRef dv_max As classDataValue)
        If valued < dv_min.valued Then
            dv_min.valued = valued
        End If
        If datestamp < dv_min.datestamp Then
            dv_min.datestamp = datestamp
        End If
        If valued > dv_max.valued Then
            dv_max.valued = valued
        End If
        If datestamp > dv_max.datestamp Then
            dv_max.datestamp = datestamp
        End If
    End Sub

    ''' <summary>
    ''' Only the value is summed; the sum's timestamp keeps whatever it was seeded or reset with.
    ''' </summary>
    Sub DV_StatsUpdateSumInc(ByRef dv_sum As classDataValue)
        dv_sum.valued += valued
    End Sub

    Sub DV_StatsUpdateSumDec(ByRef dv_sum As classDataValue)
        dv_sum.valued -= valued
    End Sub

    ''' <summary>
    ''' True when this entry touches either bound in value or in time, meaning its removal might
    ''' shrink min or max. Ties count: value 3 against min 3 returns True even if another point also
    ''' holds 3.
    ''' </summary>
    Function DV_StatsOnBoundary(ByRef dv_min As classDataValue, ByRef dv_max As classDataValue) As Boolean
        If valued <= dv_min.valued Then Return True
        If valued >= dv_max.valued Then Return True
        If datestamp <= dv_min.datestamp Then Return True
        If datestamp >= dv_max.datestamp Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Only the value is set; the timestamp stays at its reset time.
    ''' </summary>
    Sub DV_StatsCalculateRange(ByVal dv_min As classDataValue, ByVal dv_max As classDataValue)
        valued = dv_max.valued - dv_min.valued
    End Sub
    ''' <summary>
    ''' Example: sum 10 over count 4 gives 2.5; a count of 0 gives a mean of 0.
    ''' </summary>
    Sub DV_StatsCalculateMean(ByVal dv_sum As classDataValue, ByVal count As Integer)
        If count <> 0 Then
            valued = dv_sum.valued / count
        Else
            valued = 0
        End If
    End Sub

End Class

''' <summary>
''' Each of the three components is created in the constructor and is never replaced afterwards, so
''' copies and statistics change values in place.
''' </summary>
Public Class classDataPoint
    Public dp_notes As String
    Public dv_x As classDataValue
    Public dv_y As classDataValue
    Public dv_z As classDataValue

    Sub New()
        dv_x = New classDataValue
        dv_y = New classDataValue
        dv_z = New classDataValue
        Call DP_Reset()
    End Sub

    Sub DP_Reset()
        dp_notes = ""
        dv_x.DV_Reset()
        dv_y.DV_Reset()
        dv_z.DV_Reset()
    End Sub

    Sub DP_CopyFrom(ByVal source As classDataPoint)
        dp_notes = source.dp_notes
        dv_x.DV_CopyFrom(source.dv_x)
        dv_y.DV_CopyFrom(source.dv_y)
        dv_z.DV_CopyFrom(source.dv_z)
    End Sub

    ''' <summary>
    ''' Any other key, including NotSorted, returns 1 for every point, so all points compare equal.
    ''' </summary>
    Public Function DP_SortExpression(ByVal sortby As enumGraphDPSortExpression)
        Select Case sortby
            Case enumGraphDPSortExpression.ValueX_ComponentDatestamp
                Return dv_x.DV_SortExpression(enumDataValueField.Datestamp)
            Case enumGraphDPSortExpression.ValueX_ComponentValue
                Return dv_x.DV_SortExpression(enumDataValueField.Value)
            Case enumGraphDPSortExpression.ValueY_ComponentDatestamp
                Return dv_y.DV_SortExpression(enumDataValueField.Datestamp)
            Case enumGraphDPSortExpression.ValueY_ComponentValue
                Return dv_y.DV_SortExpression(enumDataValueField.Value)
            Case enumGraphDPSortExpression.ValueZ_ComponentDatestamp
                Return dv_z.DV_SortExpression(enumDataValueField.Datestamp)
            Case enumGraphDPSortExpression.ValueZ_ComponentValue
                Return dv_z.DV_SortExpression(enumDataValueField.Value)
        End Select
        Return 1
    End Function

    ''' <summary>
    ''' With title "dp(0)" and values 1, 2.5 and 0, this gives "dp(0) = [1.00, 2.50, 0.00]"; with
    ''' datestamps set, the three timestamps are shown in the default DateTime format.
    ''' </summary>
    Function DP_strValue(ByVal title As String, ByVal datestamps As Boolean) As String
        Dim value As String = ""
        If title <> "" Then
            value &= title & " = ["
        Else
            value &= "["
        End If
        If datestamps Then
            value &= dv_x.datestamp.ToString & ", "
            value &= dv_y.datestamp.ToString & ", "
            value &= dv_z.datestamp.ToString & "]"
        Else
            value &= dv_x.valued.ToString("0.00") & ", "
            value &= dv_y.valued.ToString("0.00") & ", "
            value &= dv_z.valued.ToString("0.00") & "]"
        End If
        Return value
    End Function

    ''' <summary>
    ''' The prefix uses the enum member name, such as "p.dX = "; an unmatched dimension leaves just
    ''' that prefix.
    ''' </summary>
    Function DP_strValue(ByVal title As String, ByVal dimention As enumGraphDimention) As String
        Dim value As String = ""
        value &= title & "." & dimention.ToString & " = "
        Select Case dimention
            Case enumGraphDimention.dX
                value &= dv_x.DV_strValue()
            Case enumGraphDimention.dY
                value &= dv_y.DV_strValue()
            Case enumGraphDimention.dZ
                value &= dv_z.DV_strValue()
        End Select
        Return value
    End Function

    ''' <summary>
    ''' An unmatched dimension falls through and returns the default 0.
    ''' </summary>
    Function DP_GetValue(ByVal dimention As enumGraphDimention) As Double
        Select Case dimention
            Case enumGraphDimention.dX
                Return dv_x.valued
            Case enumGraphDimention.dY
                Return dv_y.valued
            Case enumGraphDimention.dZ
                Return dv_z.valued
        End Select
    End Function

    ''' <summary>
    ''' An unmatched dimension falls through and returns the default DateTime.
    ''' </summary>
    Function DP_GetDatestamp(ByVal dimention As enumGraphDimention) As DateTime
        Select Case dimention
            Case enumGraphDimention.dX
                Return dv_x.datestamp
            Case enumGraphDimention.dY
                Return dv_y.datestamp
            Case enumGraphDimention.dZ
                Return dv_z.datestamp
        End Select
    End Function

    ''' <summary>
    ''' Fills the caller's point in place and also returns it; an unmatched dimension leaves that
    ''' coordinate as it was.
    ''' </summary>
    Function DP_GetValueXY(ByRef vp As PointD, ByVal xdimention As enumGraphDimention, ByVal ydimention As enumGraphDimention) As PointD
        Select Case xdimention
            Case enumGraphDimention.dX
                vp.X = dv_x.valued
            Case enumGraphDimention.dY
                vp.X = dv_y.valued
            Case enumGraphDimention.dZ
                vp.X = dv_z.valued
        End Select
        Select Case ydimention
            Case enumGraphDimention.dX
                vp.Y = dv_x.valued
            Case enumGraphDimention.dY
                vp.Y = dv_y.valued
            Case enumGraphDimention.dZ
                vp.Y = dv_z.valued
        End Select
        Return vp
    End Function


    Sub DP_StatsUpdateMinMax(ByRef dp_min As classDataPoint, ByRef dp_max As classDataPoint)
        dv_x.DV_StatsUpdateMinMax(dp_min.dv_x, dp_max.dv_x)
        dv_y.DV_StatsUpdateMinMax(dp_min.dv_y, dp_max.dv_y)
        dv_z.DV_StatsUpdateMinMax(dp_min.dv_z, dp_max.dv_z)
    End Sub

    Sub DP_StatsUpdateSumInc(ByRef dp_sum As classDataPoint)
        dv_x.DV_StatsUpdateSumInc(dp_sum.dv_x)
        dv_y.DV_StatsUpdateSumInc(dp_sum.dv_y)
        dv_z.DV_StatsUpdateSumInc(dp_sum.dv_z)
    End Sub

    Sub DP_StatsUpdateSumDec(ByRef dp_sum As classDataPoint)
        dv_x.DV_StatsUpdateSumDec(dp_sum.dv_x)
        dv_y.DV_StatsUpdateSumDec(dp_sum.dv_y)
        dv_z.DV_StatsUpdateSumDec(dp_sum.dv_z)
    End Sub

    Function DP_StatsOnBoundary(ByRef dp_min As classDataPoint, ByRef dp_max As classDataPoint) As Boolean
        If dv_x.DV_StatsOnBoundary(dp_min.dv_x, dp_max.dv_x) Then Return True
        If dv_y.DV_StatsOnBoundary(dp_min.dv_y, dp_max.dv_y) Then Return True
        If dv_z.DV_StatsOnBoundary(dp_min.dv_z, dp_max.dv_z) Then Return True
        Return False
    End Function

    Sub DP_StatsCalculateRange(ByVal dp_min As classDataPoint, ByVal dp_max As classDataPoint)
        dv_x.DV_StatsCalculateRange(dp_min.dv_x, dp_max.dv_x)
        dv_y.DV_StatsCalculateRange(dp_min.dv_y, dp_max.dv_y)
        dv_z.DV_StatsCalculateRange(dp_min.dv_z, dp_max.dv_z)
    End Sub
    Sub DP_StatsCalculateMean(ByVal dp_sum As classDataPoint, ByVal dp_count As Integer)
        dv_x.DV_StatsCalculateMean(dp_sum.dv_x, dp_count)
        dv_y.DV_StatsCalculateMean(dp_sum.dv_y, dp_count)
        dv_z.DV_StatsCalculateMean(dp_sum.dv_z, dp_count)
    End Sub

    ''' <summary>
    ''' CInt rounds to the nearest integer, with halves going to the even integer, so a stored x of
    ''' 2.5 reads back as 2.
    ''' </summary>
    Property FD_Value() As Integer
        Get
            Return CInt(dv_x.valued)
        End Get
        Set(ByVal Value As Integer)
            dv_x.valued = Value
        End Set
    End Property
    Property FD_Occurances() As Integer
        Get
            Return CInt(dv_y.valued)
        End Get
        Set(ByVal Value As Integer)
            dv_y.valued = Value
        End Set
    End Property
    Property FD_FDist() As Double
        Get
            Return dv_z.valued
        End Get
        Set(ByVal Value As Double)
            dv_z.valued = Value
        End Set
    End Property

    ''' <summary>
    ''' Restamping y records when this bucket was last counted; FD_AddOrIncFrequency evicts by that
    ''' timestamp.
    ''' </summary>
    Sub FD_OccurancesInc()
        dv_y.datestamp = Now()
        dv_y.valued += 1
    End Sub

End Class

Public Class classDataSeries

    ''' <summary>
    ''' Compares the chosen sort keys of two points through a culture-aware comparer. Both keys
    ''' share one type (Double or DateTime), so they are ordered by their natural comparison.
    ''' </summary>
    Private Class classDataPointSorter
        Implements Collections.IComparer

        ''' <summary>
        ''' Public so that DS_TrySort can switch the key before each sort.
        ''' </summary>
        Public state_sortby As enumGraphDPSortExpression
        Private state_ComparerObject As Collections.CaseInsensitiveComparer

        Sub New(ByVal sortby As enumGraphDPSortExpression)
            state_ComparerObject = New Collections.CaseInsensitiveComparer(Globalization.CultureInfo.CurrentCulture)
            state_sortby = sortby
        End Sub

        Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements Collections.IComparer.Compare
            Dim dpx As classDataPoint = CType(x, classDataPoint)
            Dim dpy As classDataPoint = CType(y, classDataPoint)
            Return state_ComparerObject.Compare(dpx.DP_SortExpression(state_sortby), dpy.DP_SortExpression(state_sortby))
        End Function

    End Class

    Public state_id As Integer = -1
    Public state_enabled As Boolean
    Public state_disabled_stats As Boolean
    Public state_name_short As String
    Public state_name_full As String
    Public state_legendregion As System.Drawing.Rectangle
    Private state_sorter As classDataPointSorter
    ''' <summary>
    ''' Key used to pick the point dropped when the series is full; the sorter is also built with
    ''' it.
    ''' </summary>
    Private state_cullsort As enumGraphDPSortExpression
    Public ReadOnly state_maxsize As Integer
    Public state_visualsettings As structGraphDataSeriesVisualSettings
    ''' <summary>
    ''' Holds only classDataPoint objects; every statistic and FD_ method casts its items to that
    ''' type.
    ''' </summary>
    Public state_arraylist_dp As ArrayList
    ''' <summary>
    ''' Min, max and sum are kept incrementally as points arrive; range and mean are recomputed from
    ''' them, with the mean dividing by the current list count.
    ''' </summary>
    Public stats_ds_min As classDataPoint
    Public stats_ds_max As classDataPoint
    Public stats_ds_sum As classDataPoint
    Public stats_ds_range As classDataPoint
    Public stats_ds_mean As classDataPoint

    Sub New(ByVal name_short As String, ByVal name_full As String, ByVal maxsize As Integer, ByVal cullsort As enumGraphDPSortExpression, ByVal visuals As structGraphDataSeriesVisualSettings, ByVal enabled As Boolean, ByVal disabled_stats As Boolean)
        state_enabled = enabled
        state_disabled_stats = disabled_stats
        state_name_short = name_short
        state_name_full = name_full
        state_sorter = New classDataPointSorter(cullsort)
        state_cullsort = cullsort
        state_maxsize = maxsize
        state_visualsettings = visuals
        state_arraylist_dp = New ArrayList
        stats_ds_min = New classDataPoint
        stats_ds_max = New classDataPoint
        stats_ds_sum = New classDataPoint
        stats_ds_range = New classDataPoint
        stats_ds_mean = New classDataPoint
    End Sub

    ''' <summary>
    ''' Sorts the list in place in ascending key order, which decides which point index 0 holds for
    ''' later removal; NotSorted keeps the insertion order. ArrayList.Sort is not stable, so points
    ''' with equal keys may swap places.
    ''' </summary>
    Public Sub DS_TrySort(ByVal sortby As enumGraphDPSortExpression)
        If sortby <> enumGraphDPSortExpression.NotSorted Then
            state_sorter.state_sortby = sortby
            state_arraylist_dp.Sort(state_sorter)
        End If
    End Sub

    Function DS_strShortName() As String
        Dim name As String = state_name_short
        If state_enabled = False Then name &= " (De-selected)"
        Return name
    End Function

    Function DS_strFullName() As String
        Dim name As String = state_name_full
        If state_enabled = False Then name &= " (De-selected)"
        Return name
    End Function

    ''' <summary>
    ''' Produces one line per point, such as "pad_pre dp(3) pad_post = [...]", each ending in CR LF;
    ''' an empty list gives a single "no data!" line.
    ''' </summary>
    Function DS_strData(ByVal pad_pre As String, ByVal pad_post As String, ByVal datestamps As Boolean) As String
        Dim data As String = ""
        Dim dp As classDataPoint
        Dim idp As Integer

        If state_arraylist_dp.Count > 0 Then
            For idp = 0 To state_arraylist_dp.Count - 1
                dp = CType(state_arraylist_dp(idp), classDataPoint)
                data &= dp.DP_strValue(pad_pre & "dp(" & CStr(idp) & ")" & pad_post, datestamps) & vbCr & vbLf
            Next
        Else
            Return pad_pre & "no data!" & vbCr & vbLf
        End If

        Return data
    End Function

    ''' <summary>
    ''' With no points to seed from, the refresh leaves every statistic at 0 and the current time.
    ''' </summary>
    Public Sub DS_ClearData()
        state_arraylist_dp.Clear()
        Call DS_StatsRefreshAll()
    End Sub

    Public Function DS_CountDataPoints() As Integer
        Return state_arraylist_dp.Count
    End Function

    ''' <summary>
    ''' Folds this series' own min and max into the combined bounds passed in, and adds its sum into
    ''' the combined sum. Both the min and the max are checked against both bounds so that each
    ''' extreme reaches either side.
    ''' </summary>
    Sub DS_StatsUpdate(ByRef dsc_min As classDataPoint, ByRef dsc_max As classDataPoint, ByRef dsc_sum As classDataPoint)
        stats_ds_min.DP_StatsUpdateMinMax(dsc_min, dsc_max)
        stats_ds_max.DP_StatsUpdateMinMax(dsc_min, dsc_max)
        stats_ds_sum.DP_StatsUpdateSumInc(dsc_sum)
    End Sub

    Private Sub DS_StatsClear()
        stats_ds_min.DP_Reset()
        stats_ds_max.DP_Reset()
        stats_ds_sum.DP_Reset()
        stats_ds_range.DP_Reset()
        stats_ds_mean.DP_Reset()
    End Sub

    ''' <summary>
    ''' The first point is copied into min, max and sum, so the sum starts at that point's values
    ''' rather than at zero and later points add to it.
    ''' </summary>
    Private Sub DS_StatsSeed(ByVal dp As classDataPoint)
        stats_ds_min.DP_CopyFrom(dp)
        stats_ds_max.DP_CopyFrom(dp)
        stats_ds_sum.DP_CopyFrom(dp)
    End Sub
    Private Sub DS_StatsAddNewValue(ByVal newdp As classDataPoint)
        Call newdp.DP_StatsUpdateMinMax(stats_ds_min, stats_ds_max)
        Call newdp.DP_StatsUpdateSumInc(stats_ds_sum)
    End Sub

    ''' <summary>
    ''' The sum is always reduced. If the removed point sat on any bound, min and max cannot be
    ''' shrunk incrementally and are rebuilt from the list; otherwise only range and mean are
    ''' recomputed. The point must already be out of the list so that the count and any rebuild
    ''' exclude it.
    ''' </summary>
    Private Sub DS_StatsTryQuickRemoveDataPoint(ByVal olddp As classDataPoint)
        Call olddp.DP_StatsUpdateSumDec(stats_ds_sum)
        If olddp.DP_StatsOnBoundary(stats_ds_min, stats_ds_max) Then
            Call DS_StatsRefreshAll()
        Else
            Call DS_StatsFinalise()
        End If
    End Sub

    Private Sub DS_StatsFinalise()
        Call stats_ds_range.DP_StatsCalculateRange(stats_ds_min, stats_ds_max)
        Call stats_ds_mean.DP_StatsCalculateMean(stats_ds_sum, state_arraylist_dp.Count)
    End Sub

    ''' <summary>
    ''' The first point seeds the statistics and the rest are added to them; an empty list leaves
    ''' the cleared values, giving a range and mean of 0.
    ''' </summary>
    Private Sub DS_StatsRefreshAll()
        Dim first_data_point As Boolean = False
        Dim dp As classDataPoint

        Call DS_StatsClear()
        For Each dp In state_arraylist_dp
            If first_data_point = False Then
                Call DS_StatsSeed(dp)
                first_data_point = True
            Else
                Call DS_StatsAddNewValue(dp)
            End If
        Next dp
        Call DS_StatsFinalise()
    End Sub

    ''' <summary>
    ''' Sorting first makes index 0 the smallest by the key; for example, ValueX_ComponentDatestamp
    ''' removes the point whose x was stamped earliest. The new order stays in place after the call.
    ''' </summary>
    Public Function DS_TryRemoveFirstDataPoint(ByVal sortby As enumGraphDPSortExpression) As Boolean
        Dim dp As classDataPoint

        If state_arraylist_dp.Count > 0 Then
            Call DS_TrySort(sortby)
            dp = CType(state_arraylist_dp(0), classDataPoint)
            state_arraylist_dp.RemoveAt(0)
            Call DS_StatsTryQuickRemoveDataPoint(dp)
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' When full, one point is evicted before adding. Example: with maxsize 3 and three points, one
    ''' is removed, leaving 2, then the new point makes 3 again. If eviction fails, as when maxsize
    ''' is 0 and the list is empty, nothing is added and False is returned.
    ''' </summary>
    Public Function DS_TryAppendDataPoint(ByVal dp As classDataPoint) As Boolean
        Dim result As Boolean = True

        If state_arraylist_dp.Count >= state_maxsize Then
            result = DS_TryRemoveFirstDataPoint(state_cullsort)
        End If

        If result Then
            If state_arraylist_dp.Add(dp) >= 0 Then
                ' A count of 1 means this is the only point, so it seeds the statistics instead of
                ' being folded into stale ones.
                If state_arraylist_dp.Count = 1 Then
                    Call DS_StatsSeed(dp)
                Else
                    Call DS_StatsAddNewValue(dp)
                End If
                Call DS_StatsFinalise()
                Return True
            Else
                Return False
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' xindex is a list position, not an x value. Only a changed y is written, stamped with the
    ''' current time, and a full rebuild follows because the new value may move any bound. An
    ''' out-of-range or negative index returns False, since exceptions are swallowed.
    ''' </summary>
    Public Function DS_TryUpdateDataPointXIndex(ByVal xindex As Integer, ByVal yvalue As Double) As Boolean
        Dim dp As classDataPoint
        Try
            If state_arraylist_dp.Count > xindex Then
                dp = CType(state_arraylist_dp(xindex), classDataPoint)
                If dp.dv_y.valued <> yvalue Then
                    dp.dv_y.datestamp = Now()
                    dp.dv_y.valued = yvalue
                    DS_StatsRefreshAll()
                    Return True
                End If
            End If
        Catch ex As Exception
        End Try
        Return False
    End Function


    ' The following sub-routines implement basic histogram functions
    Sub FD_ResetCounters()
        ' Only the counts are zeroed; y timestamps and z shares keep their old values until the
        ' next normalise.
        Dim dp As classDataPoint
        For Each dp In Me.state_arraylist_dp
            dp.FD_Occurances = 0
        Next
        Call Me.DS_StatsRefreshAll()
    End Sub
    ''' <summary>
    ''' Needs stats_ds_sum to hold the current count total, so it must follow DS_StatsRefreshAll.
    ''' The statistics for z are rebuilt here because the refresh computed them from the old shares;
    ''' the list ends up sorted by bucket value.
    ''' </summary>
    Sub FD_NormaliseAndSort()
        Dim dp As classDataPoint
        Dim is_first_datapoint As Boolean = False

        For Each dp In Me.state_arraylist_dp
            ' Example: counts 1 and 3 give a total of 4, so the shares are 0.25 and 0.75.
            dp.FD_FDist = (dp.FD_Occurances / Me.stats_ds_sum.FD_Occurances)
            ' z takes y's timestamp, so the time bounds of the shares follow the last count
            ' change.
            dp.dv_z.datestamp = dp.dv_y.datestamp
            If is_first_datapoint = False Then
                Me.stats_ds_min.dv_z.DV_CopyFrom(dp.dv_z)
                Me.stats_ds_max.dv_z.DV_CopyFrom(dp.dv_z)
                Me.stats_ds_sum.dv_z.DV_CopyFrom(dp.dv_z)
                is_first_datapoint = True
            Else
                dp.dv_z.DV_StatsUpdateMinMax(Me.stats_ds_min.dv_z, Me.stats_ds_max.dv_z)
                dp.dv_z.DV_StatsUpdateSumInc(Me.stats_ds_sum.dv_z)
            End If
        Next
        Call Me.DS_TrySort(enumGraphDPSortExpression.ValueX_ComponentValue)
    End Sub

    ''' <summary>
    ''' Searches the list in order and returns the share of the first matching bucket, or 0 when the
    ''' value is absent.
    ''' </summary>
    Function FD_LookupFDist(ByVal value As Integer) As Double
        Dim dp As classDataPoint
        For Each dp In Me.state_arraylist_dp
            If dp.FD_Value = value Then
                Return dp.FD_FDist
            End If
        Next
        Return 0
    End Function
    Function FD_strLookup(ByVal value As Integer) As String
        Return "F(" & CStr(value) & ") = " & CStr(Me.FD_LookupFDist(value))
    End Function
    ''' <summary>
    ''' Every bucket with a matching value is incremented. A new value gets a bucket with count 1;
    ''' when the list is full, the bucket whose count changed least recently is dropped first.
    ''' Refresh, normalise and then finalise must run in that order, because normalising changes z's
    ''' bounds and sum after the refresh has already finalised them.
    ''' </summary>
    Sub FD_AddOrIncFrequency(ByVal value As Integer)
        Dim dp As classDataPoint
        Dim value_found As Boolean = False
        For Each dp In Me.state_arraylist_dp
            If dp.FD_Value = value Then
                dp.FD_OccurancesInc()
                value_found = True
            End If
        Next
        If value_found = False Then
            If Me.state_arraylist_dp.Count >= Me.state_maxsize Then
                Call Me.DS_TrySort(enumGraphDPSortExpression.ValueY_ComponentDatestamp)
                Me.state_arraylist_dp.RemoveAt(0)
            End If
            dp = New classDataPoint
            dp.FD_Value = value
            dp.FD_Occurances = 1
            Me.state_arraylist_dp.Add(dp)
        End If

        Call Me.DS_StatsRefreshAll()
        Call Me.FD_NormaliseAndSort()
        Call Me.DS_StatsFinalise()
    End Sub
    ''' <summary>
    ''' Same flow as FD_AddOrIncFrequency, but the count is overwritten. The setter does not restamp
    ''' y, so an overwritten bucket keeps its old timestamp for eviction.
    ''' </summary>
    Sub FD_AddOrSetFrequency(ByVal value As Integer, ByVal count As Integer)
        Dim dp As classDataPoint
        Dim value_found As Boolean = False
        For Each dp In Me.state_arraylist_dp
            If dp.FD_Value = value Then
                dp.FD_Occurances = count
                value_found = True
            End If
        Next
        If value_found = False Then
            If Me.state_arraylist_dp.Count >= Me.state_maxsize Then
                Call Me.DS_TrySort(enumGraphDPSortExpression.ValueY_ComponentDatestamp)
                Me.state_arraylist_dp.RemoveAt(0)
            End If
            dp = New classDataPoint
            dp.FD_Value = value
            dp.FD_Occurances = count
            Me.state_arraylist_dp.Add(dp)
        End If

        Call Me.DS_StatsRefreshAll()
        Call Me.FD_NormaliseAndSort()
        Call Me.DS_StatsFinalise()
    End Sub

End Class
