' Runs the main window of the application. It opens a serial connection through classRadHound and
' polls it about every 100 ms from a BackgroundWorker that hands each poll to the UI thread. Each
' latched packet is turned into three live graphs, a property-grid view and an optional CSV log.
' Form load builds the graphs, starts the worker and tries a silent connect, and threadUpdate then
' drives display, logging and toolbar state on every tick. Quitting asks the worker to cancel, and
' the form only closes once the worker has reported completion.
Imports System.IO

Public Class formMain
    'Main Command form
    'This holds the main logic to run the WinHound application
    Private state_radhound As classRadHound   'container for radhound esp data stream
    ''' <summary>
    ''' One packet object is reused for the whole session. threadUpdate has the radhound latch new
    ''' data into it, and the graphs, property grid, status bar, log file name and CSV records all
    ''' read from this same instance.
    ''' </summary>
    Private state_latchedpacket As classRadHoundStreamData
    ''' <summary>
    ''' Set by toolQuit. Timer1_Tick closes the form once this is set and the worker has finished.
    ''' </summary>
    Private state_quit As Boolean = False
    Private state_isConnected As Boolean
    Private state_isStreaming As Boolean
    Private state_isLogging As Boolean
    ''' <summary>
    ''' Path chosen in the save dialog. Every logged record reopens this file, so it must stay valid
    ''' while state_isLogging is True.
    ''' </summary>
    Private state_datalog_filename As String
    ''' <summary>
    ''' Number of records written since logging last started, shown in the status bar.
    ''' </summary>
    Private state_logcounter As Integer
    ''' <summary>
    ''' Keeps a reference to the terminal tab after formInitialise removes it from the tab control.
    ''' </summary>
    Private state_terminaltab As TabPage

    ''' <summary>
    ''' Last operating mode seen. Starting at 255 means the first packet with any other mode value
    ''' runs the series visibility setup in formUpdateDisplayFromPacket.
    ''' </summary>
    Private state_lastopmode As Byte = 255

    'threading state
    Private state_threadcounter As Integer = 0
    ''' <summary>
    ''' True while no worker is running. threadStart clears it and threadWorkerComplete sets it, and
    ''' both closing paths wait on it.
    ''' </summary>
    Private state_threadcomplete As Boolean = True
    ''' <summary>
    ''' Set from the worker thread when it honours a cancellation request.
    ''' </summary>
    Private state_threadcancelled As Boolean = False
    Private state_threadnewdone As Boolean = False
    Private state_threadnewforce As Boolean = False
    ''' <summary>
    ''' Created and wired once in threadInit, then started by threadStart.
    ''' </summary>
    Private state_threadWorker As System.ComponentModel.BackgroundWorker

    'create the telemetry stream instance
    Private Sub formMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        formInitialise()
    End Sub

    ''' <summary>
    ''' Closing is deferred while the worker runs. toolQuit requests cancellation and sets
    ''' state_quit, this close is cancelled, and Timer1_Tick calls Close again after
    ''' threadWorkerComplete has run. That second pass calls toolQuit again, which finds the port
    ''' already closed.
    ''' </summary>
    Private Sub formMain_Close(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        toolQuit()
        If state_threadcomplete = False Then
            e.Cancel = True   'dont allow close
        End If
    End Sub

    ''' <summary>
    ''' This is the only place that completes a deferred close. An exception from Close is ignored,
    ''' so a later tick tries again while the quit condition still holds.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Try
            If state_quit And state_threadcomplete = True Then
                Me.Close()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Called once from Load. The radhound and packet objects must exist before the worker starts,
    ''' because threadUpdate dereferences both. The graphs are configured before any packet can be
    ''' appended to them.
    ''' </summary>
    Private Sub formInitialise()
        'store current terminal tab
        state_terminaltab = tabTerminal

        'remove terminal tab (called before toolConnect() so the terminal window
        'has def been created)
        _tabMain.TabPages.RemoveByKey("tabTerminal")

        ' All activity flags start off, so the toolbar shows only Connect enabled until
        ' toolConnect succeeds.
        state_isConnected = False
        state_isStreaming = False
        state_isLogging = False
        state_logcounter = 0

        state_radhound = New classRadHound(Me)
        state_latchedpacket = New classRadHoundStreamData

        'initialise graph
        Const default_data_label_alpha As Byte = 255
        Const default_data_label_back_ratio As Double = 0.2

        Const default_history_seconds As Integer = 120
        Const default_history_maxsamples As Integer = 1000
        Const default_history_seedcount As Integer = 2

        Dim gtype As enumGraphType = enumGraphType.Line
        Dim gformat As enumGraphLineFormat = enumGraphLineFormat.LinesOnly


        '=========================================================================================================================
        'initialise activity graph
        '
        graphActivity.GraphShowToolbar = False
        graphActivity.GraphShowInfoPanel = False
        graphActivity.GraphXAxisShowOrigin = False
        graphActivity.GraphYAxisShowOrigin = True
        graphActivity.GraphXAxisAutorange = True
        graphActivity.GraphYAxisAutorange = True
        ' All three graphs get the same history window, and every series below is added with the
        ' same 120-second, 1000-sample limits.
        graphActivity.gdataUpdateHistogramWindow(default_history_seconds, default_history_seedcount)

        ' One settings value is fetched per graph, and only marker type, width and colour change
        ' between its series. Line format, marker size and error bar settings set here therefore
        ' carry over to every series of that graph.
        Dim settings As structGraphDataSeriesVisualSettings = graphActivity.gdataGetDefaultDataSeriesVisualSettings()
        settings.series_graphtype = gtype
        settings.series_linevisualsettings.line_format = gformat
        settings.series_linevisualsettings.line_markersize = 3  'pixels
        settings.ErrorBarsOff(0)
        'gross
        settings.series_linevisualsettings.line_markertype = enumGraphMarkerType.Square
        settings.series_linevisualsettings.line_width = 2.0F
        settings.series_color.BuildBarSet(Color.MidnightBlue, graphActivity.ColourPlotAreaBackColor, default_data_label_alpha, default_data_label_back_ratio)
        ' formUpdateDisplayFromPacket addresses this graph's series by index, 0 to 2 for the
        ' Gross, Alpha and Window means and 3 to 5 for their New counterparts. This matches the
        ' order the series are added here, so reordering these calls means changing those indexes
        ' too.
        graphActivity.gdataAddSeries("Gross", "Gross", default_history_seconds, default_history_maxsamples, settings, True, True)

        'alpha
        settings.series_linevisualsettings.line_markertype = enumGraphMarkerType.Square
        settings.series_linevisualsettings.line_width = 2.0F
        settings.series_color.BuildBarSet(Color.Red, graphActivity.ColourPlotAreaBackColor, default_data_label_alpha, default_data_label_back_ratio)
        graphActivity.gdataAddSeries("Alpha", "Alpha", default_history_seconds, default_history_maxsamples, settings, True, True)

        'window
        settings.series_linevisualsettings.line_markertype = enumGraphMarkerType.Square
        settings.series_linevisualsettings.line_width = 2.0F
        settings.series_color.BuildBarSet(Color.Green, graphActivity.ColourPlotAreaBackColor, default_data_label_alpha, default_data_label_back_ratio)
        graphActivity.gdataAddSeries("Window", "Window", default_history_seconds, default_history_maxsamples, settings, True, True)

        'latest gross
        settings.series_linevisualsettings.line_markertype = enumGraphMarkerType.Cross
        ' The New series use thinner lines and cross markers. This sets the per-packet value_new
        ' readings apart from the value_mean lines.
        settings.series_linevisualsettings.line_width = 1.0F
        settings.series_color.BuildBarSet(Color.SlateGray, graphActivity.ColourPlotAreaBackColor, default_data_label_alpha, default_data_label_back_ratio)
        graphActivity.gdataAddSeries("Gross New", "Gross New", default_history_seconds, default_history_maxsamples, settings, False, True)

        'latest alpha
        settings.series_linevisualsettings.line_markertype = enumGraphMarkerType.Cross
        settings.series_linevisualsettings.line_width = 1.0F
        settings.series_color.BuildBarSet(Color.DarkRed, graphActivity.ColourPlotAreaBackColor, default_data_label_alpha, default_data_label_back_ratio)
        graphActivity.gdataAddSeries("Alpha New", "Alpha New", default_history_seconds, default_history_maxsamples, settings, False, True)

        'latest window
        settings.series_linevisualsettings.line_markertype = enumGraphMarkerType.Cross
        settings.series_linevisualsettings.line_width = 1.0F
        settings.series_color.BuildBarSet(Color.DarkGreen, graphActivity.ColourPlotAreaBackColor, default_data_label_alpha, default_data_label_back_ratio)
        graphActivity.gdataAddSeries("Win New", "Window New", default_history_seconds, default_history_maxsamples, settings, False, True)


        '=========================================================================================================================
        'initialise battery graph
        '
        graphBattery.GraphShowToolbar = False
        graphBattery.GraphShowInfoPanel = False
        graphBattery.GraphXAxisShowOrigin = False
        graphBattery.GraphYAxisShowOrigin = False
        graphBattery.GraphXAxisAutorange = True
        graphBattery.GraphYAxisAutorange = True
        graphBattery.gdataUpdateHistogramWindow(default_history_seconds, default_history_seedcount)

        ' Defaults are fetched again, so nothing set up for the activity graph leaks into the
        ' battery series.
        settings = graphBattery.gdataGetDefaultDataSeriesVisualSettings()
        settings.series_graphtype = gtype
        settings.series_linevisualsettings.line_format = gformat
        settings.series_linevisualsettings.line_markersize = 3  'pixels
        settings.ErrorBarsOff(0)
        'battery
        settings.series_linevisualsettings.line_markertype = enumGraphMarkerType.Square
        settings.series_linevisualsettings.line_width = 2.0F
        settings.series_color.BuildBarSet(Color.Green, graphBattery.ColourPlotAreaBackColor, default_data_label_alpha, default_data_label_back_ratio)
        ' Battery series are index 0 for the mean and index 1 for the latest value, and the HV
        ' graph below follows the same pattern.
        graphBattery.gdataAddSeries("Battery", "Battery", default_history_seconds, default_history_maxsamples, settings, True, True)

        'latest battery
        settings.series_linevisualsettings.line_markertype = enumGraphMarkerType.Cross
        settings.series_linevisualsettings.line_width = 1.0F
        settings.series_color.BuildBarSet(Color.SlateGray, graphBattery.ColourPlotAreaBackColor, default_data_label_alpha, default_data_label_back_ratio)
        graphBattery.gdataAddSeries("Bat New", "Battery New", default_history_seconds, default_history_maxsamples, settings, False, True)


        '=========================================================================================================================
        'initialise HV graph
        '
        graphHV.GraphShowToolbar = False
        graphHV.GraphShowInfoPanel = False
        graphHV.GraphXAxisShowOrigin = False
        graphHV.GraphYAxisShowOrigin = False
        graphHV.GraphXAxisAutorange = True
        graphHV.GraphYAxisAutorange = True
        graphHV.gdataUpdateHistogramWindow(default_history_seconds, default_history_seedcount)

        settings = graphHV.gdataGetDefaultDataSeriesVisualSettings()
        settings.series_graphtype = gtype
        settings.series_linevisualsettings.line_format = gformat
        settings.series_linevisualsettings.line_markersize = 3  'pixels
        settings.ErrorBarsOff(0)
        'high voltage
        settings.series_linevisualsettings.line_markertype = enumGraphMarkerType.Square
        settings.series_linevisualsettings.line_width = 2.0F
        settings.series_color.BuildBarSet(Color.Red, graphHV.ColourPlotAreaBackColor, default_data_label_alpha, default_data_label_back_ratio)
        graphHV.gdataAddSeries("HV", "High Voltage", default_history_seconds, default_history_maxsamples, settings, True, True)

        'latest high voltage
        settings.series_linevisualsettings.line_markertype = enumGraphMarkerType.Cross
        settings.series_linevisualsettings.line_width = 1.0F
        settings.series_color.BuildBarSet(Color.DarkRed, graphHV.ColourPlotAreaBackColor, default_data_label_alpha, default_data_label_back_ratio)
        graphHV.gdataAddSeries("HV New", "High Voltage New", default_history_seconds, default_history_maxsamples, settings, False, True)

        graphActivity.dsTryActivate(3)
        graphBattery.dsTryActivate(1)
        graphHV.dsTryActivate(1)

        'start thread
        threadInit()
        ' Invoke only runs queued calls when the UI thread processes messages. The worker's first
        ' threadUpdate therefore waits until Load has returned.
        threadStart()

        ' With prompt False, the default port is tried without a dialog or error box, and a
        ' failure simply leaves the form disconnected.
        toolConnect(False)

        'initialise timer to update ui etc
        Timer1.Start()
    End Sub

    ''' <summary>
    ''' Runs on every worker tick and after each connect or disconnect. It recomputes every button
    ''' and status label from the state flags, so those flags are the only thing other methods need
    ''' to change.
    ''' </summary>
    Private Sub formUpdateInterface()
        'Enable/disable buttons etc.
        'called periodically from thread.
        'Must be on UI THREAD

        'update connection buttons
        tsConnect.Enabled = Not state_isConnected
        tsDisconnect.Enabled = state_isConnected

        If state_isConnected Then
            'port is open
            statusConnectionInfo.ForeColor = Color.Green
            statusConnectionInfo.Text = state_radhound.PortGetName

            'port open so we can look at the logging state
            tsLogStart.Enabled = Not state_isLogging
            tsLogStop.Enabled = state_isLogging
        Else
            'port is closed
            statusConnectionInfo.ForeColor = Color.Red
            statusConnectionInfo.Text = "Disconnected"
            tsLogStart.Enabled = False
            tsLogStop.Enabled = False
        End If

        'update the radhound status
        If state_isStreaming Then
            statusStreamInfo.ForeColor = Color.Green
            ' UID and firmware come from the last latched packet and are only shown while packets
            ' keep arriving.
            statusStreamInfo.Text = " UID=" + CStr(state_latchedpacket.UID) + " (Firmware v" + state_latchedpacket.FirmwareVersion + ")"
        Else
            statusStreamInfo.ForeColor = Color.Red
            statusStreamInfo.Text = "No Input"
        End If

        'update log status
        If state_isLogging Then
            statusLogInfo.ForeColor = Color.Green
            statusLogInfo.Text = CStr(state_logcounter) + " record(s) saved"
        Else
            statusLogInfo.ForeColor = Color.Gray
            statusLogInfo.Text = "Not Logging"
        End If

        '-------------------------------------------------------------------------------
        'Packet
        '
        toolPacketShowHide()
    End Sub

    ''' <summary>
    ''' Runs on every tick while the latched packet is stale. It resets the titles so the last mean
    ''' values are no longer displayed.
    ''' </summary>
    Private Sub formUpdateDisplayNoPacket()
        graphActivity.GraphTitle = "Activity"
        graphBattery.GraphTitle = "Battery"
        graphHV.GraphTitle = "High Voltage"

    End Sub


    ''' <summary>
    ''' Called only after a new packet has been latched. Titles, series visibility, axis units and
    ''' passbands are derived from the packet's operating mode and profiles, and then one point is
    ''' appended to every series.
    ''' </summary>
    Private Sub formUpdateDisplayFromPacket()
        'new data to process
        'called periodically from thread.
        'Must be on UI THREAD

        '-------------------------------------------------------------------------------
        'Activity
        '
        'update battery and hv plot titles
        graphBattery.GraphTitle = "Battery (" + state_latchedpacket.BatteryMeanValue + ")"
        graphHV.GraphTitle = "High Voltage (" + state_latchedpacket.HVMeanValue + ")"

        ' Visibility is only reset when the mode changes. Series the user toggles by hand stay as
        ' chosen until the device switches mode.
        If state_lastopmode <> state_latchedpacket.rh_opmode Then
            state_lastopmode = state_latchedpacket.rh_opmode
            'when opmode has changed, try to change graph dataset visibility to reflect the packet data.
            'the user may want to select the graph series later (thats ok)
            Select Case state_latchedpacket.rh_opmode
                Case classRadHoundStreamData.enumRHOpMode.Ratemeter
                    graphActivity.dsTryChangeEnable(0, True)
                    graphActivity.dsTryChangeEnable(1, False)
                    graphActivity.dsTryChangeEnable(2, False)

                    graphActivity.dsTryChangeEnable(3, False)
                    graphActivity.dsTryChangeEnable(4, False)
                    graphActivity.dsTryChangeEnable(5, False)
                ' AlphaBeta is the only handled mode that shows Alpha and Window. Series 3 to 5
                ' are hidden in all three handled modes, and any other mode leaves visibility as
                ' it was.
                Case classRadHoundStreamData.enumRHOpMode.AlphaBeta
                    graphActivity.dsTryChangeEnable(0, True)
                    graphActivity.dsTryChangeEnable(1, True)
                    graphActivity.dsTryChangeEnable(2, True)

                    graphActivity.dsTryChangeEnable(3, False)
                    graphActivity.dsTryChangeEnable(4, False)
                    graphActivity.dsTryChangeEnable(5, False)
                Case classRadHoundStreamData.enumRHOpMode.DoseRate
                    graphActivity.dsTryChangeEnable(0, True)
                    graphActivity.dsTryChangeEnable(1, False)
                    graphActivity.dsTryChangeEnable(2, False)

                    graphActivity.dsTryChangeEnable(3, False)
                    graphActivity.dsTryChangeEnable(4, False)
                    graphActivity.dsTryChangeEnable(5, False)
            End Select
        End If

        Dim dr As Double
        Dim ds As String
        Select Case state_latchedpacket.rh_opmode
            Case classRadHoundStreamData.enumRHOpMode.Ratemeter
                graphActivity.GraphTitle = "Ratemeter (" + state_latchedpacket.GrossMeanValue + ")"
            Case classRadHoundStreamData.enumRHOpMode.AlphaBeta
                graphActivity.GraphTitle = "Gross=" + state_latchedpacket.GrossMeanValue
                graphActivity.GraphTitle += "  Alpha=" + state_latchedpacket.AlphaMeanValue
                graphActivity.GraphTitle += "  Beta=" + state_latchedpacket.WindowMeanValue
            Case classRadHoundStreamData.enumRHOpMode.DoseRate
                graphActivity.GraphTitle = "Doserate"

                ' The mean is scaled by a million and then reduced to the largest fitting unit.
                ' For example, a mean of 0.0025 gives 2500, which is at least 1000, so the title
                ' reads "Doserate (2.50 mSv/h)". A mean of 2 gives 2000000 and shows "2.00 Sv/h".
                dr = state_latchedpacket.rh_buffers(classRadHoundStreamData.RINGBUFFER_GROSS).value_mean * 1000000.0   'convert uSv/h
                If dr >= 1000000 Then
                    dr = dr / 1000000
                    ds = "Sv/h"
                ElseIf dr >= 1000 Then
                    dr = dr / 1000
                    ds = "mSv/h"
                Else
                    ds = "uSv/h"
                End If
                graphActivity.GraphTitle = "Doserate (" + dr.ToString("0.00") + " " + ds + ")"
        End Select

        ' Units other than the three handled here leave the previous Y-axis postfix in place.
        Select Case state_latchedpacket.rh_buffers(classRadHoundStreamData.RINGBUFFER_GROSS).value_units
            Case classRadHoundStreamData.enumRHUnits.CPS
                graphActivity.GraphYAxisUnitPostfix = "CPS"
            Case classRadHoundStreamData.enumRHUnits.CPM
                graphActivity.GraphYAxisUnitPostfix = "CPM"
            Case classRadHoundStreamData.enumRHUnits.Sv_h
                graphActivity.GraphYAxisUnitPostfix = "Sv/h"
        End Select

        ' Points are appended to all series on every packet, including hidden ones. Re-enabling a
        ' series therefore shows its full history.
        graphActivity.gdataAppendNewValue(0, state_latchedpacket.rh_buffers(classRadHoundStreamData.RINGBUFFER_GROSS).value_mean, state_latchedpacket.packet_datestamp, "hello")
        graphActivity.gdataAppendNewValue(1, state_latchedpacket.rh_buffers(classRadHoundStreamData.RINGBUFFER_ALPHA).value_mean, state_latchedpacket.packet_datestamp, "hello")
        graphActivity.gdataAppendNewValue(2, state_latchedpacket.rh_buffers(classRadHoundStreamData.RINGBUFFER_WINDOW).value_mean, state_latchedpacket.packet_datestamp, "hello")

        graphActivity.gdataAppendNewValue(3, state_latchedpacket.rh_buffers(classRadHoundStreamData.RINGBUFFER_GROSS).value_new, state_latchedpacket.packet_datestamp, "hello")
        graphActivity.gdataAppendNewValue(4, state_latchedpacket.rh_buffers(classRadHoundStreamData.RINGBUFFER_ALPHA).value_new, state_latchedpacket.packet_datestamp, "hello")
        graphActivity.gdataAppendNewValue(5, state_latchedpacket.rh_buffers(classRadHoundStreamData.RINGBUFFER_WINDOW).value_new, state_latchedpacket.packet_datestamp, "hello")

        '-------------------------------------------------------------------------------
        'Battery
        graphBattery.gdataAppendNewValue(0, state_latchedpacket.rh_buffers(classRadHoundStreamData.RINGBUFFER_BAT).value_mean, state_latchedpacket.packet_datestamp, "hello")
        graphBattery.gdataAppendNewValue(1, state_latchedpacket.rh_buffers(classRadHoundStreamData.RINGBUFFER_BAT).value_new, state_latchedpacket.packet_datestamp, "hello")

        'update passband
        Select Case state_latchedpacket.rh_bat_profile
            ' Each known battery profile sets its own passband. Any other profile leaves the
            ' previously set band in place.
            Case classRadHoundStreamData.enumRHBatteryProfile.Li_Ion
                graphBattery.GraphPassbandMin = 2400
                graphBattery.GraphPassbandMax = 3750
            Case classRadHoundStreamData.enumRHBatteryProfile.Alkaline
                graphBattery.GraphPassbandMin = 1900
                graphBattery.GraphPassbandMax = 3000

        End Select

        '-------------------------------------------------------------------------------
        'High Voltage
        graphHV.gdataAppendNewValue(0, state_latchedpacket.rh_buffers(classRadHoundStreamData.RINGBUFFER_HVT).value_mean, state_latchedpacket.packet_datestamp, "hello")
        graphHV.gdataAppendNewValue(1, state_latchedpacket.rh_buffers(classRadHoundStreamData.RINGBUFFER_HVT).value_new, state_latchedpacket.packet_datestamp, "hello")

        ' The passband is centred on the expected HV value with the tolerance on each side. For
        ' example, expected 500 and tolerance 50 give a band from 450 to 550.
        graphHV.GraphPassbandMin = CDbl(state_latchedpacket.rh_hv_expected) - CDbl(state_latchedpacket.rh_hv_tolerance)
        graphHV.GraphPassbandMax = CDbl(state_latchedpacket.rh_hv_expected) + CDbl(state_latchedpacket.rh_hv_tolerance)


        '-------------------------------------------------------------------------------
        'Packet
        '
        field_packet.SelectedObject = state_latchedpacket
        ' The object is the same each time, so the grid is told to read its values again.
        field_packet.Refresh()
    End Sub

    ''' <summary>
    ''' Matches tsafeTerminalAppend's signature so BeginInvoke can re-enter it on the UI thread.
    ''' </summary>
    Private Delegate Sub tsafeTerminalAppendDelegate(ByVal txt As String, ByVal fg As Color)

    ''' <summary>
    ''' Can be called from any thread. Off the UI thread it posts itself with BeginInvoke and
    ''' returns at once, so text appears later, in the order it was posted. A Nothing text is
    ''' dropped before dispatch.
    ''' </summary>
    Public Sub tsafeTerminalAppend(ByVal txt As String, ByVal fg As Color)
        If txt Is Nothing Then Exit Sub

        'dispatch back to main thread for modifying the main form
        If InvokeRequired Then
            BeginInvoke(New tsafeTerminalAppendDelegate(AddressOf tsafeTerminalAppend), txt, fg)
        Else
            Try
                ' The box is trimmed when the new text plus a 1000-character margin would reach
                ' MaxLength. For example, with MaxLength 10000, 9000 characters present and 100
                ' arriving, 10100 is at least 10000, so only the characters from position 5000
                ' onward are kept.
                If field_terminal.Text.Length + txt.Length + 1000 >= field_terminal.MaxLength Then
                    'move start to half way through.
                    field_terminal.SelectAll()
                    ' Mid is 1-based, so this keeps everything from the MaxLength/2 character to
                    ' the end.
                    field_terminal.Text = Mid(field_terminal.Text, CInt(field_terminal.MaxLength / 2))
                End If

                field_terminal.AppendText(txt)
                field_terminal.ScrollToCaret()

            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Must run before threadStart. Cancellation support is needed for CancelAsync in threadStop,
    ''' and the completed handler is what sets state_threadcomplete.
    ''' </summary>
    Private Sub threadInit()
        'update worker thread
        state_threadWorker = New System.ComponentModel.BackgroundWorker()
        state_threadWorker.WorkerSupportsCancellation = True
        AddHandler state_threadWorker.RunWorkerCompleted, AddressOf threadWorkerComplete
        AddHandler state_threadWorker.DoWork, AddressOf threadWorker
    End Sub

    Private Sub threadStart()
        state_threadcomplete = False
        state_threadcancelled = False
        ' RunWorkerAsync throws if the worker is still busy, so this must only be called after a
        ' previous run has completed.
        state_threadWorker.RunWorkerAsync()
    End Sub

    Private Sub threadStop()
        ' CancelAsync only raises CancellationPending. The loop notices after its next sleep, so
        ' the worker stops within about one tick.
        state_threadWorker.CancelAsync()
    End Sub


    ''' <summary>
    ''' Runs on the pool thread. Invoke blocks until threadUpdate finishes on the UI thread, so
    ''' updates never overlap and the 100 ms sleep starts after each update. Exceptions from Invoke
    ''' are swallowed so the loop keeps going until cancellation is seen.
    ''' </summary>
    Private Sub threadWorker(sender As Object, e As System.ComponentModel.DoWorkEventArgs)
        Do While Not (e.Cancel)
            'dispatch to the UI thread
            Try
                Me.Invoke(New threadUpdateDelegate(AddressOf threadUpdate))
            Catch ex As Exception
            End Try


            System.Threading.Thread.Sleep(100)

            'cleaning up and quitting
            If state_threadWorker.CancellationPending Then
                state_threadcancelled = True
                ' Setting e.Cancel both ends this loop and marks the run as cancelled in the
                ' completed event.
                e.Cancel = True
            End If
        Loop
    End Sub

    ''' <summary>
    ''' This event is raised on the thread that started the worker, which here is the UI thread
    ''' started from Load. It is the only place that sets state_threadcomplete back to True.
    ''' </summary>
    Private Sub threadWorkerComplete(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs)
        state_threadcomplete = True
    End Sub

    Private Delegate Sub threadUpdateDelegate()

    ''' <summary>
    ''' Runs on the UI thread once per worker tick. If the radhound flags a new packet, it is
    ''' latched, displayed and logged. Otherwise the packet's age is checked. The toolbar and status
    ''' bar are refreshed on every tick either way.
    ''' </summary>
    Public Sub threadUpdate()
        'update the intialise objects.
        'this is the only place where raw threading should occur!
        'any shared object (if this is a GUI app for example) should be dispatched back to the main thread
        'using predeclared calls in those objects ie

        state_threadcounter = state_threadcounter + 1

        If state_radhound.state_packetarrived Then
            ' The arrival flag is cleared only after a successful latch. If the latch fails, the
            ' flag stays set and the latch is retried on the next tick.
            If state_radhound.LatchStreamPacketWithMonitor(state_latchedpacket) Then
                state_radhound.state_packetarrived = False

                formUpdateDisplayFromPacket()
                ' Display runs before logging, and both read the same latched packet, so the graph
                ' point and the CSV record describe the same data.
                datalogTrySaveData()

                state_isStreaming = True

            End If
        Else
            ' The stale check runs only on ticks without a pending packet, so a steady stream
            ' keeps state_isStreaming True.
            If state_latchedpacket.isStale(2) Then
                'no new packets in the timeout period
                'update state
                state_isStreaming = False

                'update display
                formUpdateDisplayNoPacket()
            End If
        End If

        'update forms user display
        formUpdateInterface()
    End Sub

    Private Sub tsConnect_Click(sender As Object, e As EventArgs) Handles tsConnect.Click
        toolConnect(True)
    End Sub

    Private Sub tsDisconnect_Click(sender As Object, e As EventArgs) Handles tsDisconnect.Click
        toolDisconnect()
    End Sub

    Private Sub tsQuit_Click(sender As Object, e As EventArgs) Handles tsQuit.Click
        toolQuit()
    End Sub


    Private Sub tsLogStart_Click(sender As Object, e As EventArgs) Handles tsLogStart.Click
        toolLogStart()
    End Sub

    Private Sub tsLogStop_Click(sender As Object, e As EventArgs) Handles tsLogStop.Click
        toolLogStop()
    End Sub


    Private Sub tsClearGraphs_Click(sender As Object, e As EventArgs) Handles tsClearGraphs.Click
        toolClearGraphs()
    End Sub

    Private Sub tsPacket_Click(sender As Object, e As EventArgs) Handles tsPacket.Click
        toolPacketShowHide()
    End Sub

    ''' <summary>
    ''' The worker is asked to stop first, and then the port is closed, which may prompt about
    ''' stopping the log. state_quit lets Timer1_Tick finish closing once the worker is done.
    ''' </summary>
    Private Sub toolQuit()
        'disconnect from port (with logging set on close if state requries)

        Try
            threadStop()
            toolDisconnect()
            state_quit = True

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Does nothing while already connected. With prompt True, the user picks a port and cancelling
    ''' the dialog aborts. With prompt False, the default port is used silently.
    ''' </summary>
    Private Sub toolConnect(ByVal prompt As Boolean)
        'setup a connection to the selected port

        Dim dlg_connect As formConnect
        Dim ok_to_connect As Boolean = True
        ' The default port is both the silent-connect target and the dialog's initial selection.
        Dim port As String = "COM1"

        If state_isConnected = False Then
            'only connect if not already connected
            If prompt Then
                dlg_connect = New formConnect(port)
                If dlg_connect.ShowDialog = Windows.Forms.DialogResult.OK Then
                    port = dlg_connect.state_selectedport
                Else
                    ok_to_connect = False
                End If
            End If

            If ok_to_connect Then
                ' The port is changed before opening so PortOpen uses the selected name.
                state_radhound.PortChange(port)

                'attempt to open the connection.
                If state_radhound.PortOpen Then
                    'successfully connected
                    'temp fix for not receiving packets correctly first time.
                    state_radhound.PortClose()
                    state_radhound.PortOpen()
                    state_isConnected = True

                Else
                    'failed to connect to the serial port.
                    If prompt Then
                        MsgBox("Unable to open port")
                    End If
                End If

                formUpdateInterface()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Stopping the log comes first and runs even when not connected. The port is only closed and
    ''' the flags cleared if a connection is open.
    ''' </summary>
    Private Sub toolDisconnect()
        'disconnect from port (with logging set on close if state requries)
        toolLogStop()

        If state_isConnected Then
            state_radhound.PortClose()
            state_isConnected = False

            formUpdateInterface()
        End If

    End Sub

    ''' <summary>
    ''' Clears point history only. Series settings and visibility set up in formInitialise are kept.
    ''' </summary>
    Private Sub toolClearGraphs()
        'clear the history of datapoints
        graphActivity.toolClearData()
        graphBattery.toolClearData()
        graphHV.toolClearData()
    End Sub

    ''' <summary>
    ''' The packet panel is collapsed whenever the toolbar item is unchecked. formUpdateInterface
    ''' reapplies this on every tick.
    ''' </summary>
    Private Sub toolPacketShowHide()
        _splitMain.Panel2Collapsed = Not tsPacket.Checked
    End Sub

    Private Sub toolLogStart()
        datalogStart()
    End Sub

    Private Sub toolLogStop()
        datalogStop()
    End Sub

    ''' <summary>
    ''' Starts only when connected and not already logging. The suggested name combines the current
    ''' time with the latched packet's UID padded to five digits, so UID 42 becomes UID_00042.
    ''' </summary>
    Private Sub datalogStart()
        'try to start log if not already on
        If state_isConnected And Not state_isLogging Then
            SaveFileDialog1.FileName = "Radhound " + Now.ToString("yyyyMMdd HHmm") + " UID_" + state_latchedpacket.rh_uid.ToString("00000") + ".csv"
            If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                'create file with header line
                state_datalog_filename = SaveFileDialog1.FileName
                ' The counter resets only after the file check succeeds. A failed creation leaves
                ' logging off and shows a message.
                If datalogTryCreateNewFile = True Then
                    state_isLogging = True
                    state_logcounter = 0
                Else
                    MsgBox("Unable to create log file. Check filename is valid!")
                End If
            End If
        End If

    End Sub


    ''' <summary>
    ''' Logging stops only if the user confirms. Because toolDisconnect and toolQuit call this too,
    ''' the same prompt appears on disconnect and on quit.
    ''' </summary>
    Private Sub datalogStop()
        'stop logging
        If state_isLogging Then
            If MsgBox("Stop Logging?", MsgBoxStyle.Critical + MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                state_isLogging = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' A header is written only when the file does not yet exist. If an existing file is chosen,
    ''' the function returns True without touching it, so new records are appended after the old
    ''' content with no second header. False is returned only when creation throws.
    ''' </summary>
    Private Function datalogTryCreateNewFile() As Boolean
        'create file with header line
        If Not File.Exists(state_datalog_filename) Then
            Try
                'create file with header line
                Using tw As New StreamWriter(state_datalog_filename, False)
                    tw.WriteLine(state_latchedpacket.csvHeaderColumns)  'write header line
                    tw.Flush()
                End Using
            Catch ex As Exception
                Return False
            End Try
        End If
        Return True
    End Function

    ''' <summary>
    ''' Runs once per latched packet while logging. The file is reopened in append mode for each
    ''' record, so nothing stays open between packets.
    ''' </summary>
    Private Sub datalogTrySaveData()
        'save teh latest line to the log file
        Try
            If state_isLogging Then
                ' Calling the create step every time means a log file removed during logging is
                ' recreated with a fresh header before this record.
                If datalogTryCreateNewFile() = True Then
                    'file exists! we can append to it... lets good (hope nothing has happened to the disk!)
                    Using tw As New StreamWriter(state_datalog_filename, True)
                        tw.WriteLine(state_latchedpacket.csvRecord)
                        tw.Flush()
                    End Using

                    ' Only records written without an exception are counted. A failed write stops
                    ' logging and says so.
                    state_logcounter = state_logcounter + 1
                Else
                    ' A creation failure is thrown so it reaches the same catch as a failed write,
                    ' which turns logging off and tells the user.
                    Throw New IOException("log file could not be created")
                End If
            End If
        Catch ex As Exception
            'lost the log file!
            state_isLogging = False
            MsgBox("Unable to write to log file. Logging stopped!")
        End Try
    End Sub
End Class
