' Stand-in for a RadHound radiation monitor (a plain stand-in, not the device's firmware). It
' plays the device at the other end of a serial line, here one end of a pseudo-terminal pair:
' about once a second it streams a version 1 packet line built from its state, with values that
' vary around levels set on its command line; ESC stops the stream and answers with the prompt,
' and the commands WinHound sends are carried out on its state and answered with as many bytes as
' WinHound's commands expect, ended by the prompt.
'
' Options: --port PATH (default /tmp/radhound), --uid N (1234), --opmode Ratemeter|AlphaBeta|
' DoseRate (Ratemeter), --counts LEVEL (100; Sv/h in DoseRate), --units CPS|CPM|Sv_h (CPS),
' --battery MV (3300), --hv V (3000), --profile Li_Ion|Alkaline (Li_Ion), --corrupt N (every Nth
' packet carries a bad checksum; 0, the default, never).
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports System.Threading

Module Program
    Private Const PROMPT As String = "+++" & vbCr & vbLf & " > "
    Private Const RING_MAX As Integer = 16

    Private uid As Integer = 1234
    Private opmode As Integer = 0
    Private counts As Double = 100
    Private units As Integer = 0
    Private battery As Double = 3300
    Private hv As Double = 3000
    Private profile As Integer = 0
    Private corrupt As Integer = 0
    Private description As String = "stand-in"

    Private streaming As Boolean = True
    Private counter As Integer
    Private uptime_start As DateTime = Now
    Private battery_lowest As Double = Double.MaxValue
    Private alarm_count As Integer
    Private ReadOnly rings(4) As List(Of Single)
    Private ReadOnly random As New Random()
    Private ReadOnly lock As New Object
    Private output As FileStream

    Sub Main(ByVal args() As String)
        Dim port As String = "/tmp/radhound"
        For i As Integer = 0 To args.Length - 2 Step 2
            Dim value As String = args(i + 1)
            Select Case args(i)
                Case "--port" : port = value
                Case "--uid" : uid = CInt(value)
                Case "--opmode" : opmode = Array.IndexOf({"Ratemeter", "AlphaBeta", "DoseRate"}, value)
                Case "--counts" : counts = Double.Parse(value, CultureInfo.InvariantCulture)
                Case "--units" : units = Array.IndexOf({"CPS", "CPM", "Sv_h"}, value)
                Case "--battery" : battery = Double.Parse(value, CultureInfo.InvariantCulture)
                Case "--hv" : hv = Double.Parse(value, CultureInfo.InvariantCulture)
                Case "--profile" : profile = Array.IndexOf({"Li_Ion", "Alkaline"}, value)
                Case "--corrupt" : corrupt = CInt(value)
            End Select
        Next
        For i As Integer = 0 To 4
            rings(i) = New List(Of Single)
        Next
        output = New FileStream(port, FileMode.Open, FileAccess.Write, FileShare.ReadWrite, 1)
        Dim input As New FileStream(port, FileMode.Open, FileAccess.Read, FileShare.ReadWrite, 1)
        Dim reader As New Thread(Sub() ReadCommands(input))
        reader.IsBackground = True
        reader.Start()
        Do
            SyncLock lock
                If streaming Then Send(Packet())
            End SyncLock
            Thread.Sleep(1000)
        Loop
    End Sub

    Private Sub Send(ByVal text As String)
        Dim bytes() As Byte = Encoding.ASCII.GetBytes(text)
        output.Write(bytes, 0, bytes.Length)
        output.Flush()
    End Sub

    ''' <summary>
    ''' The same CRC16 as WinHound checks: reflected polynomial 0xA001, starting from 0, over the
    ''' low 8 bits of each character, least significant bit first.
    ''' </summary>
    Private Function Crc16(ByVal s As String) As Integer
        Dim crc As Integer = 0
        For Each c As Char In s
            Dim b As Integer = AscW(c) And &HFF
            For i As Integer = 0 To 7
                If ((crc Xor b) And 1) <> 0 Then
                    crc = (crc >> 1) Xor &HA001
                Else
                    crc >>= 1
                End If
                b >>= 1
            Next
        Next
        Return crc
    End Function

    ''' <summary>
    ''' An IEEE single as 8 hex digits, most significant byte first.
    ''' </summary>
    Private Function HexSingle(ByVal f As Single) As String
        Dim b() As Byte = BitConverter.GetBytes(f)
        Array.Reverse(b)
        Return Convert.ToHexString(b)
    End Function

    ''' <summary>
    ''' One stream line: the 155-character payload in the order WinHound reads it, two spare
    ''' characters, the payload's CRC16 in 4 hex digits, one more character, then CR LF.
    ''' </summary>
    Private Function Packet() As String
        counter = (counter + 1) Mod 256
        Dim levels() As Double = {counts, counts * 0.2, counts * 0.7, battery, hv}
        Dim unit() As Integer = {units, units, units, 10, 11}
        Dim p As New StringBuilder
        p.Append("1").Append("1").Append("07").Append(uid.ToString("X4"))
        p.Append(opmode.ToString("X1")).Append("2").Append({0, 5, 0}(opmode).ToString("X1")).Append(counter.ToString("X2"))
        p.Append("00").Append("00").Append("00").Append("00").Append(If(alarm_count > 0, "01", "00"))
        p.Append(Crc16(description).ToString("X4"))
        For i As Integer = 0 To 4
            Dim spread As Double = If(i < 3, 0.1, 0.003)
            Dim v As Single = CSng(levels(i) * (1 + spread * (random.NextDouble() * 2 - 1)))
            If i = 0 AndAlso v > counts * 1.08 Then alarm_count += 1
            rings(i).Add(v)
            If rings(i).Count > RING_MAX Then rings(i).RemoveAt(0)
            p.Append(HexSingle(v)).Append(HexSingle(rings(i).Average())).Append(rings(i).Count.ToString("X2")).Append(RING_MAX.ToString("X2")).Append(unit(i).ToString("X2"))
        Next
        battery_lowest = Math.Min(battery_lowest, rings(3).Last())
        p.Append(CInt(hv + 500).ToString("X4")).Append(CInt(hv).ToString("X4")).Append(CInt(hv).ToString("X4")).Append(CInt(hv * 0.05).ToString("X4"))
        p.Append(profile.ToString("X2"))
        Dim crc As Integer = Crc16(p.ToString())
        If corrupt > 0 AndAlso counter Mod corrupt = 0 Then crc = crc Xor &H5A5A
        Return p.ToString() & "00" & crc.ToString("X4") & "0" & vbCr & vbLf
    End Function

    Private Sub ReadCommands(ByVal input As FileStream)
        Dim line As New StringBuilder
        Dim b(0) As Byte
        While input.Read(b, 0, 1) = 1
            Select Case b(0)
                Case &H1B
                    SyncLock lock
                        streaming = False
                        Send(PROMPT)
                    End SyncLock
                    line.Clear()
                Case 13
                    SyncLock lock
                        Answer(line.ToString())
                    End SyncLock
                    line.Clear()
                Case 10
                Case Else
                    line.Append(ChrW(b(0)))
            End Select
        End While
    End Sub

    ''' <summary>
    ''' The configuration block as the device would hold it, built from the current state.
    ''' </summary>
    Private Function ConfigBlock() As Byte()
        Dim block(255) As Byte
        BitConverter.GetBytes(CUShort(uid)).CopyTo(block, 0)
        block(2) = CByte(opmode)
        block(3) = CByte(units)
        BitConverter.GetBytes(CUShort(hv)).CopyTo(block, 4)
        block(6) = CByte(profile)
        BitConverter.GetBytes(CInt(Now.Subtract(uptime_start).TotalSeconds)).CopyTo(block, 8)
        BitConverter.GetBytes(CUShort(If(battery_lowest = Double.MaxValue, 0, battery_lowest))).CopyTo(block, 12)
        BitConverter.GetBytes(CUShort(alarm_count)).CopyTo(block, 14)
        Encoding.ASCII.GetBytes(description.PadRight(32).Substring(0, 32)).CopyTo(block, 32)
        Return block
    End Function

    Private Function Field(ByVal parts() As String, ByVal letter As String) As Integer
        Return CInt(parts.First(Function(p) p.StartsWith(letter)).Substring(1))
    End Function

    ''' <summary>
    ''' Carries out one command line and answers it: the reply text, cut or padded with dots to
    ''' the size WinHound expects for that command, ends with the prompt.
    ''' </summary>
    Private Sub Answer(ByVal command As String)
        Dim reply As String
        Dim size As Integer
        If command = "" Then
            Send(PROMPT)
            Return
        ElseIf command = "s/c" Then
            streaming = True
            Send(vbCr & vbLf & Packet())
            Return
        ElseIf command.StartsWith("mr/") Then
            Dim parts() As String = command.Split("/"c)
            Dim address As Integer = Field(parts, "a")
            Dim length As Integer = Field(parts, "l")
            Dim block() As Byte = ConfigBlock()
            reply = "a" & address & " l" & length & vbCr & vbLf & Convert.ToHexString(block, address, Math.Min(length, block.Length - address))
            size = 429
        ElseIf command.StartsWith("l/r") Then
            Dim group As Integer = CInt(command.Substring(3))
            If group = 0 Or group = 1 Then uptime_start = Now
            If group = 0 Or group = 2 Then battery_lowest = Double.MaxValue
            If group = 0 Or group = 3 Then alarm_count = 0
            reply = "reset " & group
            size = 31
        ElseIf command.StartsWith("c/f3/v") Then
            uid = CInt(command.Substring(6)) And &HFFFF
            reply = "uid " & uid
            size = 78
        ElseIf command.StartsWith("c/f2/v") Then
            description = command.Substring(6)
            reply = "description " & description
            size = 78
        Else
            Send("?" & vbCr & vbLf & PROMPT)
            Return
        End If
        reply = (reply & vbCr & vbLf).PadRight(size - PROMPT.Length, "."c).Substring(0, size - PROMPT.Length)
        Send(reply & PROMPT)
    End Sub
End Module
