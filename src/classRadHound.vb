Imports System.IO.Ports
Imports System.Text
Imports System.Threading

''' <summary>
''' Drives the instrument over one serial port. DataReceived runs on the port's event thread and
''' fills the FIFO, the sync flag and the stream line buffer. The command methods block the calling
''' thread while they read those back.
''' </summary>
Public Class classRadHound
    Public Const NEMOMODE_HVSETTLE = 1
    Public Const NEMOMODE_BKGD = 2
    Public Const NEMOMODE_POLLING = 3

    ''' <summary>
    ''' The command buffer holds 35 bytes, so at most 33 characters plus the CR are sent. A
    ''' command's expected reply, minus any ignored bytes, must fit in 4096.
    ''' </summary>
    Private Const LEN_COMMAND = 35
    Private Const LEN_RESPONSE = 4096
    Public Const COM_MAXATTEMPTS = 5

    'Thread state
    Private state_mainptr As formMain
    Private WithEvents state_serialport As SerialPort
    Private state_fifo As classFifo
    Private state_monoreader As Thread

    'stream state
    Public state_stream_active As Boolean = True
    Private state_stream_data As classRadHoundStreamData
    Private state_stream_linebuffer As String
    Public state_stream_parseenabled As Boolean = True

    Private Const SYNC_LEN = 8
    ''' <summary>
    ''' Matches the device prompt "+++", CR, LF, " &gt; ". It must stay SYNC_LEN bytes long.
    ''' </summary>
    Private state_syncpattern As Byte() = {Asc("+"), Asc("+"), Asc("+"), Asc(vbCr), Asc(vbLf), Asc(" "), Asc(">"), Asc(" ")}
    Private state_syncpatternindex As Integer = 0
    Public state_syncmatch As Boolean = False
    Public state_packetarrived As Boolean = False

    'timing state
    Public state_timer As Stopwatch

    'statistics
    Public state_comstats As StructComStatistics

    'command information and results 
    Public state_commanddef As classCommandDefinition

    ''' <summary>
    ''' Indexed directly by every received byte, so it must keep all 256 entries.
    ''' </summary>
    Private ReadOnly asciimap As Integer() _
    = New Integer() { _
    &H263A, &H263A, &H263A, &H263A, &H263A, &H263A, &H263A, &H263A, _
    &H263A, &H263A, &HA, &H263A, &H263A, &HD, &H263A, &H263A, _
    &H263A, &H263A, &H263A, &H263A, &H263A, &H263A, &H263A, &H263A, _
    &H263A, &H263A, &H263A, &H263A, &H263A, &H263A, &H263A, &H263A, _
    32, 33, 34, 35, 36, 37, 38, 39, _
    40, 41, 42, 43, 44, 45, 46, 47, _
    48, 49, 50, 51, 52, 53, 54, 55, _
    56, 57, 58, 59, 60, 61, 62, 63, _
    64, 65, 66, 67, 68, 69, 70, 71, _
    72, 73, 74, 75, 76, 77, 78, 79, _
    80, 81, 82, 83, 84, 85, 86, 87, _
    88, 89, 90, 91, 92, 93, 94, 95, _
    96, 97, 98, 99, 100, 101, 102, 103, _
    104, 105, 106, 107, 108, 109, 110, 111, _
    112, 113, 114, 115, 116, 117, 118, 119, _
    120, 121, 122, 123, 124, 125, 126, &H263A, _
    &H263A, &H263A, &H263A, &H263A, &H263A, &H263A, &H263A, &H263A, _
    &H263A, &H263A, &H263A, &H263A, &H263A, &H263A, &H263A, &H263A, _
    &H263A, &H263A, &H263A, &H263A, &H263A, &H263A, &H263A, &H263A, _
    &H263A, &H263A, &H263A, &H263A, &H263A, &H263A, &H263A, &H263A, _
    &H263A, &H263A, &H263A, &H263A, &H263A, &H263A, &H263A, &H263A, _
    &H263A, &H263A, &H263A, &H263A, &H263A, &H263A, &H263A, &H263A, _
    &H2591, &H2592, &H2593, &H2502, &H263A, &H2561, &H2562, &H2556, _
    &H2555, &H263A, &H263A, &H263A, &H263A, &H263A, &H263A, &H263A, _
    &H263A, &H263A, &H263A, &H263A, &H263A, &H263A, &H263A, &H263A, _
    &H263A, &H263A, &H263A, &H263A, &H263A, &H263A, &H263A, &H263A, _
    &H263A, &H263A, &H263A, &H263A, &H263A, &H263A, &H263A, &H263A, _
    &H263A, &H263A, &H263A, &H263A, &H263A, &H263A, &H263A, &H263A, _
    &H263A, &H263A, &H263A, &H263A, &H3A3, &H3C3, &H3BC, &H263A, _
    &H263A, &H263A, &H263A, &H263A, &H263A, &H263A, &H263A, &H263A, _
    &H263A, &H263A, &H263A, &H263A, &H263A, &H263A, &H263A, &H263A, _
    &H263A, &H263A, &H263A, &H263A, &H263A, &H263A, &H263A, &H263A _
                    }

    Public Sub New(ByVal _mainptr As formMain)
        state_timer = New Stopwatch
        state_syncmatch = False
        state_comstats = New StructComStatistics
        state_commanddef = New classCommandDefinition(LEN_COMMAND, LEN_RESPONSE)
        state_stream_data = New classRadHoundStreamData

        state_mainptr = _mainptr
        state_fifo = New classFifo(2048, 500)

        'set all of the currently set com port assumptions
        state_serialport = New SerialPort
        state_serialport.BaudRate = 9600
        state_serialport.DataBits = 8
        state_serialport.Parity = Parity.None
        state_serialport.StopBits = StopBits.One
        state_serialport.Handshake = Handshake.None
        state_serialport.Encoding = Encoding.ASCII
        state_serialport.WriteTimeout = 1000
        state_serialport.DtrEnable = True

        ' This must stay last, because it resets the stream data, statistics and command
        ' definition built above.
        clearStateAndClose()
    End Sub

    ''' <summary>
    ''' The retry budget goes back to COM_MAXATTEMPTS, so a port change starts with a full set of
    ''' attempts.
    ''' </summary>
    Public Sub clearStateAndClose()
        'reset all of the state variables, stopping the port if necessary
        state_stream_parseenabled = True
        state_stream_data.Reset()
        state_stream_linebuffer = ""
        state_comstats.ResetStats()
        state_commanddef.ResetAttempts(COM_MAXATTEMPTS)
        PortClose()
    End Sub

    Public Function PortChange(ByVal newport As String) As Boolean
        Try
            ' SerialPort rejects a new PortName while open, so the port is closed first. An
            ' invalid name lands in the Catch and returns False.
            clearStateAndClose()
            state_serialport.PortName = newport
            Return True
        Catch ex As Exception
        End Try
        Return False
    End Function
    Public Function PortGetName() As String
        Return state_serialport.PortName
    End Function

    ''' <summary>
    ''' Returns True when the port is already open. A failed open uses up one command attempt.
    ''' </summary>
    Public Function PortOpen() As Boolean
        'opens the currently loaded com port
        If Not state_serialport.IsOpen Then
            Try
                state_serialport.Open()
                ' Mono never raises DataReceived, so a reader thread does the handler's work.
                If Type.GetType("Mono.Runtime") IsNot Nothing AndAlso state_monoreader Is Nothing Then
                    state_monoreader = New Thread(AddressOf comThreadMonoReader)
                    state_monoreader.IsBackground = True
                    state_monoreader.Start()
                End If
                Return True
            Catch ex As Exception
                state_commanddef.AttemptFailureEvent()
                Return False
            End Try
        Else
            Return True
        End If
    End Function

    Public Function PortClose() As Boolean
        'closes the current port
        If state_serialport.IsOpen Then
            Try
                state_serialport.Close()
                Return True
            Catch ex As Exception
                state_commanddef.AttemptFailureEvent()
                Return False
            End Try
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Opens the port on demand. Write errors are discarded, so a lost byte only shows up later as
    ''' a timeout.
    ''' </summary>
    Public Sub PortWrite(ByVal c As Char)
        If PortOpen() Then
            Try
                state_serialport.Write(c)
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Uses the same lock as the stream parser, so a copy never sees a half-parsed packet. It
    ''' returns False and leaves latchedpacket untouched if the lock is not free within 1000 ms.
    ''' </summary>
    Public Function LatchStreamPacketWithMonitor(ByRef latchedpacket As classRadHoundStreamData) As Boolean
        If Monitor.TryEnter(state_stream_data, 1000) Then
            latchedpacket.CopyFrom(state_stream_data)
            Monitor.Exit(state_stream_data)
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' This function is called by the comThread whenever a complete line has been reliably formed
    ''' </summary>
    Private Sub comThreadParseStreamedLine()
        'copy this completed buffer into any consumers
        If Monitor.TryEnter(state_stream_data, 250) Then
            'if we can get a lock in a reasonable amount of time, transfer the data
            If state_stream_data.strParse(state_stream_linebuffer) Then
                ' Clearing the sync flag on a good line is the signal commandStartStream waits
                ' for.
                state_syncmatch = False
                state_packetarrived = True
                state_comstats.stream_parsed += 1
            Else
                state_packetarrived = False
                state_comstats.stream_failed += 1
            End If
            ' The line is dropped after a failed parse as well. If the lock was not obtained, the
            ' text stays and the next line is appended to it.
            state_stream_linebuffer = ""
            Monitor.Exit(state_stream_data)
        Else
            'could not acquire a lock on the data object within our timeout.  If we see this a lot, we can turn up the timeout.
        End If
    End Sub

    Private Sub comThread_ErrorReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialErrorReceivedEventArgs) Handles state_serialport.ErrorReceived
        'the serial port driver tends to produce errors if the USB device ID number drops or something
        'bad happens like that. For now, the policy is to continue retrying indiscriminately and let
        'the main program loop run some stats on this type of thing.
        If state_mainptr Is Nothing Then
            Return
        End If
    End Sub

    ''' <summary>
    ''' Runs the DataReceived handler for each chunk of bytes that arrives while the port is open,
    ''' for as long as the program runs.
    ''' </summary>
    Private Sub comThreadMonoReader()
        Do
            Try
                If state_serialport.IsOpen AndAlso state_serialport.BytesToRead > 0 Then
                    comThread_DataReceived(state_serialport, Nothing)
                End If
            Catch ex As Exception
            End Try
            Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>
    ''' Runs on the serial port's thread. Exceptions are swallowed so the event thread keeps
    ''' running.
    ''' </summary>
    Private Sub comThread_DataReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) Handles state_serialport.DataReceived
        Dim i As Integer
        Dim iCRCount As Integer

        Try
            'handle the immediate termination events
            Dim bytestoread As Integer = state_serialport.BytesToRead
            ' The buffer gets 10 spare bytes beyond BytesToRead.
            Dim buffer() As Byte = New Byte(bytestoread + 10) {}
            Dim terminalbuilder As StringBuilder

            'cleanup and form the basic frame

            'return here if care is not taken
            If e IsNot Nothing AndAlso e.EventType <> SerialData.Chars Then
                Return
            End If

            terminalbuilder = New StringBuilder("", bytestoread + 20)
            bytestoread = state_serialport.Read(buffer, 0, bytestoread)

            For i = 0 To bytestoread - 1
                Select Case buffer(i)
                    ' A form feed shows as ten blank lines in the terminal and never reaches the
                    ' stream line.
                    Case 12
                        For iCRCount = 1 To 10
                            terminalbuilder.Append(vbCrLf)
                        Next
                    ' LF is dropped. CR alone ends a line, so CR LF gives one line break.
                    Case 10
                    Case 13
                        terminalbuilder.Append(vbCrLf)
                        ' Each line is parsed at its own CR, so the start of the next line in the
                        ' same chunk goes on into a fresh line buffer.
                        If state_stream_active And state_stream_parseenabled Then
                            comThreadParseStreamedLine()
                        End If
                    Case Else
                        ' The stream line keeps growing across events until a CR arrives.
                        state_stream_linebuffer &= ChrW(asciimap(buffer(i)))
                        terminalbuilder.Append(ChrW(asciimap(buffer(i))))
                End Select

                'running synch pattern match, using an 8 byte pattern match to find the prompt
                If buffer(i) = state_syncpattern(state_syncpatternindex) Then
                    state_syncpatternindex += 1
                    If state_syncpatternindex = SYNC_LEN Then
                        state_syncpatternindex = 0
                        state_syncmatch = True
                    End If
                Else
                    state_syncpatternindex = 0
                End If

                'push to the response fifo
                state_fifo.LockPush(buffer(i))
            Next

            'request a forwarding of this data into the main thread where safe tsafe mechanisms are available.
            If Not state_mainptr Is Nothing Then
                state_mainptr.tsafeTerminalAppend(terminalbuilder.ToString, Drawing.Color.DarkRed)
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Sends the prepared command and waits until state_bytesexpected bytes arrive or
    ''' state_timeoutms passes. It blocks the caller and busy-polls the FIFO. An expected count of 0
    ''' ends at once with Success.
    ''' </summary>
    Private Sub CommandIssueSynch()
        '2014-06-29 port closing and opening just caused more problems than we had originally
        'even though it probably helps with the USB resolve that Windows does when it hot-plugs a device.
        '1) changes port name after issue - needs to be saved and managed.
        '2) takes issuer out of sync - need to resynch after a port closing.
        '3) Unmanaged COM objects just end up with the name end up locking up the port (probably because garbage collection).
        'Possibly a better solution would be to post a delegate to the thread that controls the COM port and let it run any
        'port repair operations.  
        'To keep the UI happy in the mean time we could use the currently open port name or a forced USB name.

        Dim i As Integer
        Dim newbyte As Byte
        Dim timenow As DateTime
        Dim ctbexceeded As Boolean = False

        '2014-06-29 added state_bytesreceived and disabled response changes for an invalid command
        'this is more sensible, since the ComThread does not know how many bytes a command_pass should have

        state_commanddef.state_bytesreceived = 0
        state_commanddef.state_lastresult = classCommandDefinition.enumCommandResult.Success
        Try

            ' Open the serial port if not already open (so we can do menial command operations)
            PortOpen()

            'reset the fifo 
            state_fifo.LockClear()


            'send the commands
            For i = 0 To state_commanddef.state_bytestosend - 1
                ' There is a 10 ms gap per byte, so a 34-byte command takes about 340 ms before
                ' the timeout clock starts.
                PortWrite(Chr(state_commanddef.state_command(i)))
                Thread.Sleep(10)
            Next

            'clear the command buffer
            Array.Clear(state_commanddef.state_response, 0, LEN_RESPONSE)


            'start the timer at this point
            Dim dtRecvStart As DateTime = DateTime.Now
            timenow = DateTime.Now

            While Not ctbexceeded And state_commanddef.state_bytesreceived < state_commanddef.state_bytesexpected
                'pop bytes from the fifo until we get our completion condition, a timeout, or an exception
                If state_fifo.LockIsNotEmpty Then
                    newbyte = state_fifo.LockPop()
                    ' Ignored bytes are counted but not stored. Receiving past 4096 stored bytes
                    ' throws, which is reported as ComException.
                    If state_commanddef.state_bytesreceived >= state_commanddef.state_bytestoignore Then
                        state_commanddef.state_response(state_commanddef.state_bytesreceived - state_commanddef.state_bytestoignore) = newbyte
                    End If
                    state_commanddef.state_bytesreceived += 1
                End If

                timenow = DateTime.Now
                ' If the clock steps backwards, the start time is pulled back so the duration
                ' never goes negative.
                If timenow < dtRecvStart Then
                    dtRecvStart = timenow
                End If
                state_commanddef.state_duration = timenow.Subtract(dtRecvStart)
                If state_commanddef.state_duration.TotalMilliseconds >= state_commanddef.state_timeoutms Then
                    ctbexceeded = True
                End If
            End While

            'update state, either drop into a timeout or succeed
            If ctbexceeded Then
                state_commanddef.state_lastresult = classCommandDefinition.enumCommandResult.Timeout
            End If

        Catch ex As Exception
            state_commanddef.state_lastresult = classCommandDefinition.enumCommandResult.ComException
        End Try

        ' Any failure uses up one attempt. Any success restores the full retry budget.
        If state_commanddef.LastResult <> classCommandDefinition.enumCommandResult.Success Then
            'last command all failed
            state_comstats.command_fail += 1
            state_commanddef.AttemptFailureEvent()
        Else
            'reset attempts after any kind of success.
            state_commanddef.ResetAttempts(COM_MAXATTEMPTS)

            'The last command was fully successful
            state_comstats.command_pass += 1
        End If

    End Sub

    ''' <summary>
    ''' Sends only the command part of the definition. The name is never transmitted.
    ''' </summary>
    Public Function commandGeneric(ByVal _commanddef As structCommandDefinitionBasic) As classCommandDefinition.enumCommandResult
        '2014-06-29 removed state_bytestoignore as a parameter - it is always 0 in all uses of commandGeneric
        state_commanddef.state_timeoutms = _commanddef.timeout_ms
        state_commanddef.state_bytesexpected = _commanddef.expected
        state_commanddef.state_bytestoignore = 0

        'build the command string with terminator added
        state_commanddef.createCommandFromString(_commanddef.command)

        'Issue commands synchronously
        CommandIssueSynch()

        'return state to the caller
        Return state_commanddef.LastResult

    End Function

    ''' <summary>
    ''' Without force, an earlier prompt match is trusted and nothing is sent. Otherwise ESC is sent
    ''' until the prompt is seen or the timer reaches MAX_DELAY.
    ''' </summary>
    Public Function commandSynchronise(ByVal force As Boolean) As Boolean
        Const MAX_DELAY = 2
        Dim delay As Double = 0

        'don't re-synchronise unless force or explicitly requested
        If Not force And state_syncmatch Then
            Return state_syncmatch
        End If

        'pick up a command prompt
        state_syncmatch = False
        state_syncpatternindex = 0

        'start a port opened timer at this point
        state_timer.Start("")

        ' Send three esc codes and a delay about as long
        ' as we expect the Nemo to need to reply.
        PortWrite(Chr(&H1B))
        Thread.Sleep(10)
        PortWrite(Chr(&H1B))
        Thread.Sleep(10)
        PortWrite(Chr(&H1B))
        Thread.Sleep(50)

        'loop with timeouts
        While Not state_syncmatch And delay < MAX_DELAY
            If state_syncmatch Then
                state_timer.Done()
                Return True
            End If
            delay = state_timer.ElapsedTime()
            PortWrite(Chr(&H1B))
            Thread.Sleep(50)
        End While

        'if we make it to the end, string into the latest check.
        state_timer.Done()

        Return state_syncmatch
    End Function

    Public Sub commandPulse()
        PortWrite(Chr(&HD))
    End Sub

    Public Function commandStartStream(ByVal wait As Boolean) As Boolean
        ' "s/c" has no flags, so zero bytes are expected and the command counts as Success once
        ' sent.
        Const STARTSTREAM_MAX_DELAY = 2
        Dim delay As Double = 0

        'issue the startstream command
        commandGeneric(New structCommandDefinitionBasic("<startstream>" + vbCrLf, "s/c", 250))

        If Not wait Then
            'stream has been requested, not accepted.
            Return True
        Else
            'wait for the stream to arrive.
            state_syncmatch = True
            ' The flag is set here and cleared only by a successfully parsed stream line. It stays
            ' set if no line parses in time.
            state_timer.Start("")

            While state_syncmatch And delay < STARTSTREAM_MAX_DELAY
                delay = state_timer.ElapsedTime()
            End While

            'if the logic is ok then all we need to know is that sync was reset.
            Return Not state_syncmatch
        End If
    End Function

    'Command Definitions - Reading and Writing the config block
    Public Function commandTryReadConfigBlock() As classCommandDefinition.enumCommandResult
        ' If sync fails, nothing is sent and SyncFailure is returned.
        Dim result As classCommandDefinition.enumCommandResult = classCommandDefinition.enumCommandResult.SyncFailure

        If commandSynchronise(False) Then
            ' This sends "mr/a32/l144/b21" plus CR and waits up to 1000 ms for 429 bytes.
            ' "<readconfig>" is only the label.
            result = commandGeneric(New structCommandDefinitionBasic("<readconfig>" + vbCrLf, "mr/a32/l144/b21|e429|t1000", 1000))
            ' The stream is restarted without waiting, and the result still reports the read
            ' alone.
            commandStartStream(False)
        End If
        Return result
    End Function

    '2014-06-27 changed stats reset to this:
    '    <resetstats>
    'index of statistics group to be reset
    'statistics and address for -1 terminating token for each of these
    Public Function commandStatsReset(ByVal group As enumNEMOStatsResetGroup) As classCommandDefinition.enumCommandResult
        Dim result As classCommandDefinition.enumCommandResult = classCommandDefinition.enumCommandResult.SyncFailure
        Dim scratch As String

        If commandSynchronise(False) Then
            ' CStr gives the group's numeric value. A group of 2 sends "l/r2" and waits 250 ms for
            ' 31 bytes.
            scratch = "l/r" & CStr(group) & "|e31|t250"
            result = commandGeneric(New structCommandDefinitionBasic("<resetstats>" + vbCrLf, scratch, 250))
            commandStartStream(False)
        End If

        Return result
    End Function


    'Command Definitions - Miscellaneous instrument operation
    Public Function commandSetUID(ByVal _uid As Integer) As classCommandDefinition.enumCommandResult
        Dim result As classCommandDefinition.enumCommandResult = classCommandDefinition.enumCommandResult.SyncFailure
        Dim scratch As String

        If commandSynchronise(False) Then
            scratch = "c/f3/v" + _uid.ToString + "|e78|t250"
            ' A UID of 7 sends "c/f3/v7" and expects 78 bytes. The stream is not restarted here.
            result = commandGeneric(New structCommandDefinitionBasic("<setUID:" + _uid.ToString + ">" + vbCrLf, scratch, 250))
        End If

        Return result
    End Function

    Public Function commandSetDescription(ByVal _description As String) As classCommandDefinition.enumCommandResult
        Dim result As classCommandDefinition.enumCommandResult = classCommandDefinition.enumCommandResult.SyncFailure
        Dim scratch As String

        If commandSynchronise(False) Then
            ' The description is embedded before the flag section. "a|b" sends only "c/f2/va", and
            ' past 27 characters the text is cut to fit the 33-character limit.
            scratch = "c/f2/v" + _description + "|e78|t250"
            result = commandGeneric(New structCommandDefinitionBasic("<setDescription:" + _description + ">" + vbCrLf, scratch, 250))
        End If

        Return result
    End Function
End Class
