''' <summary>
''' Builds version 1 stream lines in wire order, checksummed with the program's own CRC16.
''' </summary>
Module Packets
    Function HexSingle(ByVal f As Single) As String
        Dim b() As Byte = BitConverter.GetBytes(f)
        Array.Reverse(b)
        Return BitConverter.ToString(b).Replace("-", "")
    End Function

    ''' <summary>
    ''' Ring buffer i carries new = base + i and mean = base + i + 0.5.
    ''' </summary>
    Function PacketLine(ByVal uid As Integer, ByVal opmode As Integer, ByVal base As Single) As String
        Dim p As String = "1" & "2" & "07" & uid.ToString("X4") & opmode.ToString("X1") & "2" & "5" & "2A" & "0102040810" & "BEEF"
        For i As Integer = 0 To 4
            p &= HexSingle(base + i) & HexSingle(base + i + 0.5F) & "10" & "20" & i.ToString("X2")
        Next
        p &= "0FA0" & "0BB8" & "0C1C" & "00C8" & "01"
        Return p & "00" & StringBoxCRC16String(p).ToString("X4") & "00"
    End Function
End Module
