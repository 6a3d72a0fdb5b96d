Imports System.IO
Imports System.Threading

''' <summary>
''' Runs against the lines that stubs/serial.sh sets up: the device stand-in, with its default
''' levels, behind /dev/ttyUSB7, and a line with no device behind /dev/ttyUSB8 whose far end,
''' /tmp/radhound-quiet, these tests write to themselves.
''' </summary>
Public Class SerialTests
    Private Const STANDIN_PORT As String = "/dev/ttyUSB7"
    Private Const QUIET_PORT As String = "/dev/ttyUSB8"

    ''' <summary>
    ''' Until polls every 20 ms and checks once more after the deadline, so a condition that becomes
    ''' true right at the limit still counts.
    ''' </summary>
    Private Shared Function Until(ByVal seconds As Double, ByVal condition As Func(Of Boolean)) As Boolean
        Dim limit As DateTime = Now.AddSeconds(seconds)
        While Now < limit
            If condition() Then Return True
            Thread.Sleep(20)
        End While
        Return condition()
    End Function

    Private Shared Function Open(ByVal port As String) As classRadHound
        Dim rh As New classRadHound(Nothing)
        Assert.True(rh.PortChange(port))
        Assert.True(rh.PortOpen())
        Return rh
    End Function

    ''' <summary>
    ''' Clearing the arrival flag first means only a packet received after this call can satisfy the
    ''' wait. The packet is then latched into a fresh object.
    ''' </summary>
    Private Shared Function NextPacket(ByVal rh As classRadHound) As classRadHoundStreamData
        rh.state_packetarrived = False
        Assert.True(Until(5, Function() rh.state_packetarrived))
        Dim p As New classRadHoundStreamData
        Assert.True(rh.LatchStreamPacketWithMonitor(p))
        Return p
    End Function

    ''' <summary>
    ''' Writing to the far end of the quiet line plays the part of a device. The 150 ms sleep gives
    ''' the receive side time to process the bytes before the asserts run.
    ''' </summary>
    Private Shared Sub Device(ByVal text As String)
        Using far As New FileStream("/tmp/radhound-quiet", FileMode.Open, FileAccess.Write, FileShare.ReadWrite)
            Dim bytes() As Byte = System.Text.Encoding.ASCII.GetBytes(text)
            far.Write(bytes, 0, bytes.Length)
        End Using
        Thread.Sleep(150)
    End Sub

    <Fact>
    Sub StandInPacketIsLatched()
        Dim rh As classRadHound = Open(STANDIN_PORT)
        Try
            Dim p As classRadHoundStreamData = NextPacket(rh)
            Assert.Equal(classRadHoundStreamData.enumPacketParseResult.Success, p.packet_parseresult)
            Assert.Equal(1234US, p.rh_uid)
            ' The ranges allow ±10 around the line's default levels of 100, 3300 and 3000.
            Assert.InRange(p.rh_buffers(0).value_new, 90.0F, 110.0F)
            Assert.InRange(p.rh_buffers(3).value_mean, 3290.0F, 3310.0F)
            Assert.InRange(p.rh_buffers(4).value_mean, 2990.0F, 3010.0F)
            Assert.Equal(3000US, p.rh_hv_expected)
        Finally
            rh.PortClose()
        End Try
    End Sub

    <Fact>
    Sub ReceivedBytesAreSplitIntoLinesChecksumsAndPrompts()
        Dim rh As classRadHound = Open(QUIET_PORT)
        Try
            ' Pausing and then resetting the stats keeps anything received while the port was
            ' opening out of the counts.
            Thread.Sleep(100)
            rh.state_comstats.ResetStats()
            Dim line As String = PacketLine(77, 0, 5.0F)
            Device(line.Substring(0, 80))
            ' Half a line is held back until its CR LF arrives, so received bytes must be buffered
            ' across reads.
            Assert.Equal(0, rh.state_comstats.stream_parsed)
            Device(line.Substring(80) & vbCr & vbLf)
            Assert.Equal(1, rh.state_comstats.stream_parsed)
            Assert.Equal(0, rh.state_comstats.stream_failed)
            Dim p As New classRadHoundStreamData
            Assert.True(rh.LatchStreamPacketWithMonitor(p))
            Assert.Equal(77US, p.rh_uid)

            rh.state_packetarrived = False
            Device(line.Substring(0, 157) & "0000" & line.Substring(161) & vbCr & vbLf)
            ' A line with a broken CRC counts as failed and does not set the arrival flag.
            Assert.Equal(1, rh.state_comstats.stream_failed)
            Assert.False(rh.state_packetarrived)

            ' One write carries a complete line plus the first half of the next, and the second
            ' write finishes it. Both must parse, bringing the total to 3.
            Device(line & vbCr & vbLf & line.Substring(0, 80))
            Device(line.Substring(80) & vbCr & vbLf)
            Assert.Equal(3, rh.state_comstats.stream_parsed)
            Assert.Equal(1, rh.state_comstats.stream_failed)

            Assert.False(rh.state_syncmatch)
            ' A "+++" line followed by a " > " prompt is what sets the sync match.
            Device("+++" & vbCr & vbLf & " > ")
            Assert.True(rh.state_syncmatch)
        Finally
            rh.PortClose()
        End Try
    End Sub

    <Fact>
    Sub SetUIDReachesTheStream()
        Dim rh As classRadHound = Open(STANDIN_PORT)
        Try
            Assert.True(rh.commandSynchronise(True))
            Dim started As DateTime = Now
            ' After a forced synchronise, the unforced call must return in under 50 ms, so it is
            ' expected to skip the exchange the forced call performs.
            Assert.True(rh.commandSynchronise(False))
            Assert.True(Now.Subtract(started).TotalMilliseconds < 50)
            Assert.Equal(classCommandDefinition.enumCommandResult.Success, rh.commandSetUID(42))
            Assert.Equal(78, rh.state_commanddef.state_bytesreceived)
            Assert.True(rh.commandStartStream(True))
            Assert.Equal(42US, NextPacket(rh).rh_uid)
            Assert.Equal(2, rh.state_comstats.command_pass)
        Finally
            ' Restoring UID 1234 and stopping the stream puts the line back to the state
            ' StandInPacketIsLatched expects.
            rh.commandSynchronise(True)
            rh.commandSetUID(1234)
            rh.commandStartStream(False)
            rh.PortClose()
        End Try
    End Sub

    <Fact>
    Sub SilentDeviceTimesOutUntilTheAttemptsRunOut()
        Dim rh As classRadHound = Open(QUIET_PORT)
        Try
            For i As Integer = 1 To classRadHound.COM_MAXATTEMPTS
                Assert.False(rh.state_commanddef.AttemptsAllFailed())
                ' "x|e5|t100" waits for 5 bytes for 100 ms. Nothing answers on the quiet line, so
                ' every call times out, and the attempts run out exactly after COM_MAXATTEMPTS
                ' calls.
                Assert.Equal(classCommandDefinition.enumCommandResult.Timeout, rh.commandGeneric(New structCommandDefinitionBasic("x|e5|t100", 100)))
            Next
            Assert.True(rh.state_commanddef.AttemptsAllFailed())
            Assert.Equal(classRadHound.COM_MAXATTEMPTS, rh.state_comstats.command_fail)
        Finally
            rh.PortClose()
        End Try
    End Sub

    <Fact>
    Sub CommandsNeedASynchronisedDevice()
        Dim rh As classRadHound = Open(QUIET_PORT)
        Try
            ' On the quiet line synchronising fails, so the command stops before any bytes are
            ' prepared and before any pass or fail is counted.
            Assert.Equal(classCommandDefinition.enumCommandResult.SyncFailure, rh.commandTryReadConfigBlock())
            Assert.Equal(0, rh.state_commanddef.state_bytestosend)
            Assert.Equal(0, rh.state_comstats.command_fail + rh.state_comstats.command_pass)
        Finally
            rh.PortClose()
        End Try
    End Sub
End Class
