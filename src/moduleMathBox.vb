''' <summary>
''' Linear maps from a source range onto a target range, clamped at both ends.
''' </summary>
Module moduleMathBox

    '   Provides generic maths functions.
    '
    ' ------------------------------------------------------------------------------------
    ' MODULE CONSTANTS - PARAMETERS AND CONSTANTS
    ' ------------------------------------------------------------------------------------

    ' ------------------------------------------------------------------------------------
    ' MODULE ENUMERATIONS - PUBLIC DATA TYPES FOR PARAMETERS (GENERALLY)
    ' ------------------------------------------------------------------------------------

    ' ------------------------------------------------------------------------------------
    ' PRIVATE MODULE CONSTANTS
    ' ------------------------------------------------------------------------------------

    ' ------------------------------------------------------------------------------------
    ' MODULE SPECIFIC ENUMERATIONS - PRIVATE DATA TYPES FOR PARAMETERS
    ' ------------------------------------------------------------------------------------

    ' ------------------------------------------------------------------------------------
    ' SPECIFIC PUBLIC STUCTURES
    ' ------------------------------------------------------------------------------------

    ' ------------------------------------------------------------------------------------
    ' SPECIFIC PUBLIC VARIABLES
    ' ------------------------------------------------------------------------------------

    ' ------------------------------------------------------------------------------------
    ' SPECIFIC PRIVATE STUCTURES
    ' ------------------------------------------------------------------------------------

    ' ------------------------------------------------------------------------------------
    ' SPECIFIC PRIVATE VARIABLES
    ' ------------------------------------------------------------------------------------
    Private agm_mean As Double = 0
    ''' <summary>
    ''' These running values are module-wide, so every call of agmCalculation shares and updates one
    ''' series.
    ''' </summary>
    Private agm_mean_old As Double = 0
    Private agm_wf As Double = 1.0
    Private agm_wf_old As Double = 1.0

#Region " BYTE TESTS "

    ''' <summary>
    ''' Test a mask to see if, for a given byte, if is matched (if non-zero) or not (if zero)...
    ''' </summary>
    Public Sub MathBoxByteMaskTest(ByVal flags As Byte, ByVal mask As Byte, ByRef result As Boolean)
        '
        '   Check...
        If ((flags And mask) > 0) Then
            ' True when flags and mask share at least one set bit. A zero mask always gives False.
            result = True
        Else
            result = False
        End If
        '
        Return
    End Sub

    ''' <summary>
    ''' For a given byte value of length 1, return another byte value if flag is set, otherwise zero...
    ''' </summary>
    Public Function MathBoxByteFlagValue(ByVal flag As Boolean, ByVal value As Byte) As Byte
        '
        '   Return result...
        If (flag = True) Then Return value
        Return 0
        '
    End Function
    ''' <summary>
    ''' Snaps a byte value into an inclusive range, limiting on each end accordingly.
    ''' </summary>
    Public Function MathBoxByteSnap(ByRef value As Byte, ByVal min As Byte, ByVal max As Byte) As Byte
        '
        If value < min Then
            ' value is ByRef, so the caller's variable is clamped as well as returned.
            value = min
        ElseIf value > max Then
            value = max
        End If
        '
        Return value
    End Function

#End Region

#Region " INTEGER TESTS "

    ''' <summary>
    ''' Test a mask to see if, for a given integer, if is matched (if non-zero) or not (if zero)...
    ''' </summary>
    Public Sub MathBoxIntMaskTest(ByVal flags As Integer, ByVal mask As Integer, ByRef result As Boolean)
        '
        '   Check...
        If ((flags And mask) > 0) Then
            result = True
        Else
            result = False
        End If
        '
        Return
    End Sub

    ''' <summary>
    ''' For a given integer value of length 1, return a byte value if flag is set, otherwise zero...
    ''' </summary>
    Public Function MathBoxIntFlagValue(ByVal flag As Boolean, ByVal value As Integer) As Integer
        '
        '   Return result...
        If (flag = True) Then Return value
        Return 0
        '
    End Function

    ''' <summary>
    ''' Test a value for a range.
    ''' </summary>
    Public Function MathBoxIntIsInRange(ByVal v As Integer, ByVal min As Integer, ByVal max As Integer) As Boolean
        '
        If ((v >= min) And (v <= max)) Then Return True
        Return False
    End Function

    ''' <summary>
    ''' If a given value falls outside the given range, a default value is used...
    ''' </summary>
    Public Sub MathBoxIntRangeTestDefault(ByRef value As Integer, ByVal min As Integer, ByVal max As Integer, ByVal def As Integer)
        ' Out-of-range values are replaced outright by def, not clamped. def itself is not
        ' range-checked.
        If ((value < min) Or (value > max)) Then value = def
        Return
    End Sub

    ''' <summary>
    ''' Snaps a value, if below, above.
    ''' </summary>
    Public Sub MathBoxIntSnapUp(ByRef value As Integer, ByVal min As Integer)
        If (value < min) Then value = min
        Return
    End Sub

    ''' <summary>
    ''' Snaps a value, if above, below.
    ''' </summary>
    Public Sub MathBoxIntSnapDn(ByRef value As Integer, ByVal max As Integer)
        If (value > max) Then value = max
        Return
    End Sub

    ''' <summary>
    ''' Snaps a value between the given inclusive min and max values, limiting the value accordingly.
    ''' </summary>
    Public Function MathBoxIntSnap(ByRef value As Integer, ByVal min As Integer, ByVal max As Integer) As Integer
        If (value < min) Then
            value = min
        ElseIf (value > max) Then
            value = max
        End If
        Return value
    End Function

    ''' <summary>
    ''' Returns the given percentage of a given value.
    ''' </summary>
    Public Function MathBoxIntPercentOf(ByVal value As Integer, ByVal pc As Double) As Integer
        ' CInt rounds half to even: 5 at 50 percent gives 2.5, returned as 2. Results outside the
        ' Integer range raise OverflowException.
        Dim buffer As Double = value * (pc / 100.0)
        Return CInt(buffer)
    End Function

    ''' <summary>
    ''' Given three values that should be within a ratio of each other, calculates the fourth.
    ''' </summary>
    Public Function MathBoxIntRatio(ByVal value As Integer, ByVal vMin As Integer, ByVal vMax As Integer, ByVal oMin As Integer, ByVal oMax As Integer) As Integer
        ' These two returns clamp the output. They also mean the division below runs only when
        ' vMin < value < vMax, so vDelta is never zero, even if vMin equals or exceeds vMax.
        If (value >= vMax) Then Return oMax
        If (value <= vMin) Then Return oMin
        '
        Dim oDelta As Integer = oMax - oMin
        Dim vDelta As Integer
        Dim vValue As Integer
        '
        '   find fractional range
        vDelta = vMax - vMin
        vValue = value - vMin
        ' Integer / Integer yields a Double in Visual Basic, so the fraction is kept. Example:
        ' value 50 in 0..100 mapped to 0..255 gives 127.5, which CInt rounds to 128.
        Dim vRatio As Double = vValue / vDelta
        '
        Return CInt(oMin + (oDelta * vRatio))
    End Function

#End Region

#Region " SINGLE TESTS "

    ''' <summary>
    ''' Test a value for a range.
    ''' </summary>
    Public Function MathBoxSingleIsInRange(ByVal value As Single, ByVal min As Single, ByVal max As Single) As Boolean
        If ((value >= min) And (value <= max)) Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Snaps a value between the given inclusive min and max values, limiting the value accordingly.
    ''' </summary>
    Public Function MathBoxSingleSnap(ByRef value As Single, ByVal min As Single, ByVal max As Single) As Single
        If (value < min) Then
            value = min
        ElseIf (value > max) Then
            value = max
        End If
        Return value
    End Function

#End Region

#Region " DOUBLE PRECISSION TESTS "

    ''' <summary>
    ''' If a given value falls outside the given range, a default value is used...
    ''' </summary>
    Public Sub MathBoxDoubleRangeTestDefault(ByRef value As Double, ByVal min As Double, ByVal max As Double, ByVal def As Double)
        If ((value < min) Or (value > max)) Then value = def
        Return
    End Sub

    ''' <summary>
    ''' Snaps a value, if below, above.
    ''' </summary>
    Public Sub MathBoxDoubleSnapUp(ByRef value As Double, ByVal min As Double)
        If (value < min) Then value = min
        Return
    End Sub

    ''' <summary>
    ''' Snaps a value, if above, below.
    ''' </summary>
    Public Sub MathBoxDoubleSnapDn(ByRef value As Double, ByVal max As Double)
        If (value > max) Then value = max
        Return
    End Sub

    Public Function MathBoxDoubleRatio(ByVal value As Double, ByVal min_source As Double, ByVal max_source As Double, ByVal min_target As Double, ByVal max_target As Double) As Double
        '----------------------------------------------------------------------------------------------------------------------------
        'SOURCE/TARGET RANGE MAPPER FOR BYTE VALUES. Good for creating bar-charts when only a few colours are to be used.
        'If more precision needed then use DOUBLE or SINGLE version.
        '----------------------------------------------------------------------------------------------------------------------------
        'i.e. Convert value in source scale [0-255] to target scale [10-300].
        '
        'MathBoxDoubleRatio(10000, 0, 255, 10, 300)
        '
        '----------------------------------------------------------------------------------------------------------------------------
        Dim v_source As Double
        Dim v_ratio As Double
        '
        If value >= max_source Then Return max_target
        ' The ends are tested before dividing, so a value on or past either end returns that
        ' target exactly, and a source with min = max never divides by zero.
        If value <= min_source Then Return min_target
        v_source = value - min_source
        ' Example: 5 within 0..10 onto 100..200 gives 150. Targets may descend, so 2 within 0..10
        ' onto 255..0 gives 204.
        v_ratio = v_source / (max_source - min_source)
        '
        Return (((max_target - min_target) * v_ratio) + min_target)
        '
    End Function

    ''' <summary>
    ''' Given three values that should be within a ratio of each other, calculates the fourth.
    ''' </summary>
    Public Function MathBoxDoubleRatio(ByVal value As Double, ByVal vMin As Double, ByVal vMax As Double, ByVal oMin As Integer, ByVal oMax As Integer) As Double
        ' Same mapping as MathBoxIntRatio, but the result is not rounded. The same two returns
        ' keep vDelta nonzero below.
        If (value >= vMax) Then Return oMax
        If (value <= vMin) Then Return oMin
        '
        Dim oDelta As Integer = oMax - oMin
        Dim vDelta As Double
        Dim vValue As Double
        '
        '   find fractional range
        vDelta = vMax - vMin
        vValue = value - vMin
        Dim vRatio As Double = vValue / vDelta
        '
        Return oMin + (oDelta * vRatio)
    End Function

    ''' <summary>
    ''' Given three values that should be within a ratio of each other, calculates the fourth.
    ''' </summary>
    Public Function MathBoxDoubleDoubleRatio(ByVal value As Double, ByVal vMin As Double, ByVal vMax As Double, ByVal oMin As Double, ByVal oMax As Double) As Double
        If (value >= vMax) Then Return oMax
        If (value <= vMin) Then Return oMin
        '
        Dim oDelta As Double = oMax - oMin
        Dim vDelta As Double
        Dim vValue As Double
        '
        '   find fractional range
        vDelta = vMax - vMin
        vValue = value - vMin
        Dim vRatio As Double = vValue / vDelta
        '
        Return (oDelta * vRatio) + oMin
    End Function

    ''' <summary>
    ''' Given three values that should be within a ratio of each other, calculates the fourth.
    ''' </summary>
    Public Function MathBoxLongDoubleRatio(ByVal value As Long, ByVal vMin As Long, ByVal vMax As Long, ByVal oMin As Double, ByVal oMax As Double) As Double
        If (value >= vMax) Then Return oMax
        If (value <= vMin) Then Return oMin
        '
        Dim oDelta As Double = oMax - oMin
        Dim vDelta As Long
        Dim vValue As Long
        '
        '   find fractional range
        vDelta = vMax - vMin
        vValue = value - vMin
        ' The differences are taken in Long, so vMax - vMin must fit in a Long. The division is
        ' then done in Double.
        Dim vRatio As Double = CDbl(vValue) / CDbl(vDelta)
        '
        Return (oDelta * vRatio) + oMin
    End Function

    ''' <summary>
    ''' Returns the given percentage of a given value.
    ''' </summary>
    Public Function MathBoxDoublePercentOf(ByVal value As Double, ByVal pc As Double) As Double
        Return value * (pc / 100.0)
    End Function

#End Region

#Region " CRC "

    '   Implements various CRCs.

    ''' <summary>
    ''' A CRC-16 implementation using the reflected polynomial 0xA001, processing one character.
    ''' </summary>
    Public Function MathBoxCRC16Char(ByVal crc16 As UInt16, ByVal c As Char) As UInt16
        ' Only the low 8 bits of Asc(c) feed the eight rounds, so for codes up to 255 this matches
        ' MathBoxCRC16Byte. Asc maps through the system ANSI code page.
        Dim i As Integer
        '
        Dim b As UInt16 = Asc(c)

        For i = 0 To 7
            ' Each round tests the low bit of the CRC XOR the data bit, shifts right, and applies
            ' 0xA001 when that bit was 1. Data is consumed least significant bit first.
            If ((crc16 Xor b) And &H1US) > 0US Then
                crc16 = CUShort(crc16 >> 1) Xor &HA001US
            Else
                crc16 = crc16 >> 1
            End If
            b = b >> 1
        Next i

        MathBoxCRC16Char = crc16
    End Function

    Public Function MathBoxCRC16Byte(ByVal crc16 As UInt16, ByVal b As Byte) As UInt16
        Dim i As Integer
        '
        Dim bb As UInt16 = b

        For i = 0 To 7
            If ((crc16 Xor bb) And &H1US) > 0US Then
                crc16 = CUShort(crc16 >> 1) Xor &HA001US
            Else
                crc16 = crc16 >> 1
            End If
            bb = bb >> 1
        Next i

        MathBoxCRC16Byte = crc16
    End Function


    ''' <summary>
    ''' A CRC-16 implementation using the reflected polynomial 0xA001, calculated over a
    ''' buffer, skipping the first 'offset' bytes...
    ''' </summary>
    Public Function MathBoxCRC16ByteBuffer(ByVal buffer() As Byte, ByVal offset As Integer) As UInt16
        ' Starts from 0 with no final XOR. offset counts leading bytes to skip; an offset at or
        ' beyond the buffer length gives 0.
        Dim crc16 As UInt16 = 0
        '
        For Each Item As Byte In buffer
            If (offset > 0) Then
                offset -= 1
            Else
                crc16 = MathBoxCRC16Byte(crc16, Item)
            End If
        Next
        '
        Return crc16
    End Function

#End Region

#Region " PERCENTAGE "


    ''' <summary>
    ''' Returns the accuracy of a value as a percentage from a given base. Returns the percentage as a Double.
    ''' </summary>
    Public Function MathBoxAccuracyPercent(ByVal value As Double, ByVal base As Double) As Double
        Dim f As Double = 100.0
        ' The result is signed: 105 against a base of 100 gives 5, and 95 gives -5. A zero base
        ' returns 100 instead of dividing.
        If base <> 0 Then f = ((value - base) / base) * 100.0
        Return f
    End Function

#End Region

#Region " REGRESSION "

    ''' <summary>
    ''' Fits y = mult * x + bias using the least-squares sums for n = 2, which for two points is the
    ''' line through both. On failure mult and bias are reset to 1 and 0 and isok is False.
    ''' </summary>
    Public Sub MathBoxLinearRegressionDoubleMath(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByRef mult As Single, ByRef bias As Single, ByRef isok As Boolean)
        ' y = ax + b

        Dim sumx As Double
        Dim sumy As Double
        Dim sumxy() As Double = New Double(2) {}
        Dim sumxSqd() As Double = New Double(2) {}
        Dim sumSqdX As Double
        Dim sumxySum As Double
        Dim sumxSqdSum As Double

        Dim newmult As Double
        Dim newbias As Double

        Dim denom As Double

        ' calculate the multiple terms

        sumxy(0) = x1 * y1
        sumxy(1) = x2 * y2
        sumxSqd(0) = x1 * x1
        sumxSqd(1) = x2 * x2

        ' calculate the summation of each of the multiple terms.

        sumx = x1 + x2
        sumy = y1 + y2
        sumxySum = sumxy(0) + sumxy(1)
        sumxSqdSum = sumxSqd(0) + sumxSqd(1)

        ' calculate the remaining parts
        sumSqdX = (sumx * sumx)
        ' This equals (x1 - x2) squared, so it is zero only when both x values are equal. Example:
        ' points (0, 1) and (2, 5) give denom 4, mult 2 and bias 1.
        denom = (2.0 * sumxSqdSum) - sumSqdX

        If (denom <> 0.0) Then

            newmult = ((2.0 * sumxySum) - (sumx * sumy)) / denom
            newbias = (sumy - (newmult * sumx)) / 2.0

            mult = newmult
            bias = newbias

            ' A mult outside -100..100 or a bias outside -1000000..1000000 is rejected and
            ' replaced by the identity line, so callers must check isok rather than the values.
            If ((MathBoxSingleIsInRange(mult, -100.0, 100.0) = True) And (MathBoxSingleIsInRange(bias, -1000000.0, 1000000.0) = True)) Then
                isok = True
            Else
                isok = False
                mult = 1.0
                bias = 0.0
            End If
        Else
            isok = False
            mult = 1.0
            bias = 0.0
        End If

    End Sub

#End Region

#Region " IEEE "

    ''' <summary>
    ''' Reads eight hex digits at offset, most significant byte first. They are stored reversed
    ''' because BitConverter reads in machine byte order, where fbuff(0) is the least significant
    ''' byte on little-endian machines. Example: "3F800000" gives 1.0.
    ''' </summary>
    Public Function MathBoxParseIEEESingle(ByVal buffer As String, ByVal offset As Integer, ByVal blanktest As String, ByRef resultvalue As Single) As Boolean
        '   DCBA/4321 => 1234
        '
        Dim fbuff(4) As Byte
        '
        Try
            '
            If (buffer.Substring(offset, 8) = blanktest) Then
                resultvalue = 0.0
                Return True
            End If
            '
            fbuff(3) = Byte.Parse(buffer.Substring(offset + 0, 2), System.Globalization.NumberStyles.AllowHexSpecifier, System.Globalization.CultureInfo.CurrentCulture)
            fbuff(2) = Byte.Parse(buffer.Substring(offset + 2, 2), System.Globalization.NumberStyles.AllowHexSpecifier, System.Globalization.CultureInfo.CurrentCulture)
            fbuff(1) = Byte.Parse(buffer.Substring(offset + 4, 2), System.Globalization.NumberStyles.AllowHexSpecifier, System.Globalization.CultureInfo.CurrentCulture)
            fbuff(0) = Byte.Parse(buffer.Substring(offset + 6, 2), System.Globalization.NumberStyles.AllowHexSpecifier, System.Globalization.CultureInfo.CurrentCulture)
            '
            resultvalue = BitConverter.ToSingle(fbuff, 0)
            Return True
            '
        Catch ex As Exception
            resultvalue = 0.0
            Return False
        End Try
        '
    End Function

#End Region

#Region " PERCENTAGE RATIO "

    ''' <summary>
    ''' Returns the difference between two values as a percentage of the second value.
    ''' </summary>
    Public Function MathBoxPercentageRatioInt(ByVal value1 As Integer, ByVal value2 As Integer) As Double
        Dim f As Double = 100.0
        ' Visual Basic / gives Double division here, so 75 against 100 gives 25. A value2 of zero
        ' or below returns 100.
        If (value2 > 0) Then f = ((value2 - value1) / value2) * 100.0
        Return f
    End Function

#End Region

#Region " ACCUMULATING GEOMETRIC MEAN "

    Private Sub agmCalculation(ByVal newvalue As UInt16)
        Try
            agm_wf_old = agm_wf
            agm_wf = Math.Log10(((agm_mean + 1) / (4444)))
            ' A newvalue of 0, or a previous factor of 0, makes this infinite or NaN. The checks
            ' below then set the factor to 0.
            agm_wf = (agm_wf / (newvalue))
            agm_wf = (agm_wf / (agm_wf_old))
            '
            ' ----- ----- ----- -----
            '   catch divide by 0 or -/+ infinity or nan
            ' ----- ----- ----- -----
            '
            If (Double.IsNegativeInfinity(agm_wf)) Then agm_wf = 0
            If (Double.IsPositiveInfinity(agm_wf)) Then agm_wf = 0
            If (Double.IsInfinity(agm_wf)) Then agm_wf = 0
            If (Double.IsNaN(agm_wf)) Then agm_wf = 0
            '
            agm_mean_old = agm_mean
            ' With agm_wf at 0 the new mean is just newvalue; otherwise it is the weighted average
            ' (newvalue + mean * wf) / (wf + 1). Example: mean 10, wf 1, newvalue 20 gives 15.
            agm_mean = (newvalue + (agm_mean_old * agm_wf))
            agm_mean = (agm_mean / (agm_wf + 1))
            '
        Catch ex As Exception
            agm_mean = 0
        End Try
        '
    End Sub

#End Region

End Module
