''' <summary>
''' Checks the stream-line parser, the CSV round trip, two text helpers and the command-definition
''' buffers. Lines come from PacketLine, so every decoded field can be compared with a known encoded
''' value. The failure test reuses one parser object, alternating a good line with a bad one, to
''' show that a failed parse resets fields rather than leaving the previous packet's values. The
''' command tests work on classCommandDefinition's send and receive buffers and its attempt counter
''' with no port involved.
''' </summary>
Public Class StreamParseTests
    <Fact>
    Sub VersionOnePacketDecodesInWireOrder()
        Dim d As New classRadHoundStreamData
        Assert.True(d.strParse(PacketLine(42, 1, 10.0F)))
        Assert.Equal(classRadHoundStreamData.enumPacketParseResult.Success, d.packet_parseresult)
        ' 155 is the number of hex characters PacketLine emits before its 00, CRC, 00 trailer: 27
        ' header, 5 × 22 per buffer, and 18 tail.
        Assert.Equal(155, CInt(d.packet_length))
        Assert.Equal("2.007.1", d.versionString())
        Assert.Equal(42US, d.rh_uid)
        Assert.Equal(classRadHoundStreamData.enumRHOpMode.AlphaBeta, d.rh_opmode)
        Assert.Equal(classRadHoundStreamData.enumRHDisplayPage.Activity, d.rh_dpage)
        Assert.Equal(classRadHoundStreamData.enumRHDisplayMode.AlphaAndBeta, d.rh_dmode)
        Assert.Equal(&H2A, CInt(d.rh_counter))
        ' The flag bytes 01 02 04 08 10 map, in wire order, to general, fault, overrange, sound
        ' and alarm.
        Assert.Equal({1, 2, 4, 8, 16}, {d.rh_flags_general, d.rh_flags_fault, d.rh_flags_overrange, d.rh_flags_sound, d.rh_flags_alarm}.Select(Function(b) CInt(b)))
        Assert.Equal(&HBEEFUS, d.rh_cfg_crc16)
        For i As Integer = 0 To 4
            ' Buffer i decodes as new = 10 + i and mean = 10.5 + i, with ring bytes 0x10 = 16 and
            ' 0x20 = 32, and units i.
            Assert.Equal(10.0F + i, d.rh_buffers(i).value_new)
            Assert.Equal(10.5F + i, d.rh_buffers(i).value_mean)
            Assert.Equal(16, CInt(d.rh_buffers(i).ring_n))
            Assert.Equal(32, CInt(d.rh_buffers(i).ring_max))
            Assert.Equal(i, CInt(d.rh_buffers(i).value_units))
        Next
        ' The tail words 0FA0, 0BB8, 0C1C and 00C8 read as 4000, 3000, 3100 and 200.
        Assert.Equal({4000US, 3000US, 3100US, 200US}, {d.rh_hv_limiter, d.rh_hv_desired, d.rh_hv_expected, d.rh_hv_tolerance})
        Assert.Equal(classRadHoundStreamData.enumRHBatteryProfile.Alkaline, d.rh_bat_profile)
    End Sub

    <Fact>
    Sub FailedParsesGiveTheirOwnResultAndResetFields()
        Dim d As New classRadHoundStreamData
        Dim good As String = PacketLine(42, 1, 10.0F)
        ' Characters 157 to 160 are the CRC that follows the 00 after the 155-character body, so
        ' overwriting them with 0000 breaks only the checksum. Changing the first character gives
        ' an unknown version, and cutting the line at 150 characters makes parsing throw.
        Dim bad As String = good.Substring(0, 157) & "0000" & good.Substring(161)
        Dim cases As New Dictionary(Of String, classRadHoundStreamData.enumPacketParseResult) From {
            {bad, classRadHoundStreamData.enumPacketParseResult.Error_BadChecksum},
            {"2" & good.Substring(1), classRadHoundStreamData.enumPacketParseResult.Error_UnknownPacketVersion},
            {good.Substring(0, 150), classRadHoundStreamData.enumPacketParseResult.Error_ParseException}}
        For Each c In cases
            ' A good parse first fills the fields with non-zero values, so the zero checks after
            ' the failed parse are meaningful.
            Assert.True(d.strParse(good))
            Assert.False(d.strParse(c.Key))
            Assert.Equal(c.Value, d.packet_parseresult)
            Assert.Equal(0US, d.rh_uid)
            Assert.Equal(0.0F, d.rh_buffers(0).value_mean)
        Next
    End Sub
End Class

Public Class CsvTests
    <Fact>
    Sub RecordReadsBackAndHeaderFollowsFieldOrder()
        Dim d As New classRadHoundStreamData
        d.strParse(PacketLine(7, 2, 3.25F))
        Dim back As New classRadHoundStreamData
        ' The record is split on plain commas, while the header is split on comma-space further
        ' down. Re-encoding the parsed record must reproduce the original text exactly.
        back.csvParseRecord(d.csvRecord().Split(","c), 0)
        Assert.Equal(d.csvRecord(), back.csvRecord())
        Assert.Equal(7US, back.rh_uid)
        ' With base 3.25, buffer 4's mean is 3.25 + 4 + 0.5 = 7.75.
        Assert.Equal(7.75F, back.rh_buffers(4).value_mean)

        Dim columns() As String = d.csvHeaderColumns().Split(New String() {", "}, StringSplitOptions.None)
        Assert.Equal(48, columns.Length)
        Assert.Equal({"DateStamp", "CRC16", "Length", "ParseResult"}, columns.Take(4))
        Assert.Equal({"UID", "CFGCRC"}, columns.Skip(7).Take(2))
        Assert.Equal({"GrossNew", "GrossMean", "GrossRingN", "GrossRingMax", "GrossUnits", "AlphaNew"}, columns.Skip(18).Take(6))
        Assert.Equal({"HVUnits", "HV_Limiter", "HV_Desired", "HV_Expected", "HV_Tolerance", "BAT_Profile"}, columns.Skip(42))
        ' The Nothing entry is left out, and the remaining names are joined with comma-space.
        Assert.Equal("b, c", csvLibHeaderColumns({Nothing, "b", "c"}, 3))
    End Sub

    <Fact>
    Sub WordWrapKeepsTheLastWordWhole()
        ' At width 3, each word ends its line with its trailing space and a CRLF. The last word
        ' stays whole, with no break after it, even though it is longer than the width.
        Assert.Equal("one " & vbCrLf & "two " & vbCrLf & "three", StringBoxWordWrap("", "", "one two three", "", 3))
    End Sub
End Class

Public Class CommandDefinitionTests
    <Fact>
    Sub CompositeUnpacksCommandCountAndTimeout()
        ' The composite string splits on bars: e gives the expected byte count and t the timeout,
        ' which overrides the 250 argument. A plain string keeps its text as the name, an expected
        ' count of 0 and the given timeout.
        Dim c As New structCommandDefinitionBasic("<readconfig>", "mr/a32/l144/b21|e429|t1000", 250)
        Assert.Equal("mr/a32/l144/b21", c.command)
        Assert.Equal(429, c.expected)
        Assert.Equal(1000, c.timeout_ms)
        Dim plain As New structCommandDefinitionBasic("s/c", 250)
        Assert.Equal("s/c", plain.name)
        Assert.Equal(0, plain.expected)
        Assert.Equal(250, plain.timeout_ms)
    End Sub

    <Fact>
    Sub CommandGetsCarriageReturnAndIsCutToTheBuffer()
        Dim d As New classCommandDefinition(35, 4096)
        d.createCommandFromString("s/c")
        ' The three characters plus a carriage return (13) make 4 bytes to send.
        Assert.Equal(4, d.state_bytestosend)
        Assert.Equal({115, 47, 99, 13}, d.state_command.Take(4).Select(Function(b) CInt(b)))
        d.createCommandFromString(New String("x"c, 40))
        ' A 40-character command is cut to 33 characters plus a carriage return, and byte 34 of
        ' the 35-byte buffer is left zero.
        Assert.Equal(34, d.state_bytestosend)
        Assert.Equal(13, CInt(d.state_command(33)))
        Assert.Equal(0, CInt(d.state_command(34)))
    End Sub

    <Fact>
    Sub ResponseIsShownUpToItsFirstZeroByte()
        Dim d As New classCommandDefinition(35, 4096)
        For i As Integer = 0 To 39
            d.state_response(i) = 65
        Next
        d.state_response(40) = 7
        ' The response is read up to the first zero byte. Unprintable bytes appear as a
        ' three-digit decimal code in angle brackets, so 7 shows as <007>. With no zero anywhere,
        ' all 4096 bytes are returned.
        Assert.Equal(New String("A"c, 40) & "<007>", d.TheResponse)
        For i As Integer = 0 To 4095
            d.state_response(i) = 66
        Next
        Assert.Equal(New String("B"c, 4096), d.TheResponse)
    End Sub

    <Fact>
    Sub AttemptsRunOutAfterMaxFailures()
        Dim d As New classCommandDefinition(35, 4096)
        d.ResetAttempts(classRadHound.COM_MAXATTEMPTS)
        For i As Integer = 1 To classRadHound.COM_MAXATTEMPTS - 1
            d.AttemptFailureEvent()
        Next
        Assert.False(d.AttemptsAllFailed())
        d.AttemptFailureEvent()
        Assert.True(d.AttemptsAllFailed())
        ' After COM_MAXATTEMPTS failures the message reads "(6 of 5)": the attempt number has gone
        ' one past the limit of 5. ResetAttempts then clears the all-failed state.
        Assert.Equal("(6 of 5)", d.AttemptMessage())
        d.ResetAttempts(classRadHound.COM_MAXATTEMPTS)
        Assert.False(d.AttemptsAllFailed())
    End Sub
End Class
