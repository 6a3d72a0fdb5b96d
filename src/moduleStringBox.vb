Module moduleStringBox

    '   Provides a set of string manipulation functions.

    '–———————–———————–———————–———————–———————–
    '   CONSTANTS AND ENUMERATIONS
    '–———————–———————–———————–———————–———————–

    Public Enum enumDurationStringFormat As Integer
        FriendlyHours
        FriendlyDays
        FriendlyAged
    End Enum

    Public Enum enumStringBoxBinaryFormat As Integer
        Simple = 0
        WithDecimal = 1
    End Enum
    '
    '
#Region " REFACTOR "

    ''' <summary>
    ''' Breaks inputtext into lines of at least minlinelen characters. Each cut falls after the
    ''' first run of spaces at or beyond that index, so the spaces stay at the end of the earlier
    ''' line. prefix goes before the first line and prefixline before each later one. CRLF goes
    ''' between lines but not after the last, then postfix.
    ''' </summary>
    Public Function StringBoxWordWrap(ByVal prefix As String, ByVal prefixline As String, ByVal inputtext As String, _
                                      ByVal postfix As String, ByVal minlinelen As Integer) As String
        Dim s As String     'current extraction
        Dim cnt As Integer = 0
        Dim i As Integer
        Dim sb As System.Text.StringBuilder     'source stringbuilder
        Dim sl As String = ""   'final string (store for return output)
        '
        If ((inputtext Is Nothing) OrElse (inputtext = "")) Then
            ' Empty or Nothing input returns "" with neither prefix nor postfix.
            Return sl
        End If
        '
        Dim source As String = inputtext    'working source
        sb = New System.Text.StringBuilder("", inputtext.Length + 30)
        sb.Append(prefix)
        '
        Do Until (source = "")
            '
            '   Find insertion point...
            i = minlinelen
            ' Text no longer than minlinelen becomes the final line whole.
            If (i < source.Length) Then
                '
                Do Until (i >= source.Length) OrElse (source(i) = " ")
                    i += 1
                Loop
                '
                Do Until (i >= source.Length) OrElse (source(i) <> " ")
                    i += 1
                Loop
                '
                '   Extract string...
                s = source.Substring(0, i)
                source = source.Substring(i, (source.Length - i))
                '
            Else
                s = source
                source = ""
            End If
            '
            '   Add prefix if appropriate...
            If (cnt > 0) Then sb.Append(prefixline)
            '
            '   Append...
            sb.Append(s)
            '   IF NOT EOL...
            If (source <> "") Then sb.Append(vbCrLf)
            cnt += 1
            '
        Loop
        '
        sb.Append(postfix)
        sl = sb.ToString()
        '
        Return sl
    End Function

    Public Function StringBoxReplace(ByVal source As String, ByVal substring As String, ByVal newthing As String) As String
        Dim sb As System.Text.StringBuilder
        sb = New System.Text.StringBuilder(source)
        sb.Replace(substring, newthing)
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Converts form font style to string.
    ''' </summary>
    Public Function StringBoxFontStyle(ByVal stylebits As UInt16) As String
        ' Names appear in the fixed order Bold, Italic, Strikeout, Underline. A plain style gives
        ' an empty string.
        Dim s As String = ""
        '
        If ((stylebits And FontStyle.Bold) = FontStyle.Bold) Then s = s & "Bold "
        If ((stylebits And FontStyle.Italic) = FontStyle.Italic) Then s = s & "Italic "
        If ((stylebits And FontStyle.Strikeout) = FontStyle.Strikeout) Then s = s & "Strikeout "
        If ((stylebits And FontStyle.Underline) = FontStyle.Underline) Then s = s & "Underline "
        '
        Return s.TrimEnd
        '
    End Function

    ''' <summary>
    ''' Converts form font description to string.
    ''' </summary>
    Public Function StringBoxFontDescription(ByVal point As Int32, ByVal name As String, ByVal style As UInt16) As String
        Return point & "pt " & name & " " & StringBoxFontStyle(style)
    End Function

    ''' <summary>
    ''' Inserts space padding into a string until it reached the given number of chars, or clips if too long.
    ''' </summary>
    ''' <param name="s">String</param>
    ''' <param name="n">number of chars</param>
    Public Function StringBoxStringClipPad(ByVal s As String, ByVal n As Integer) As String
        ' s must not be Nothing. Example with n 6: "abcdefgh" becomes "abc...". With n 3 it
        ' becomes "abc", since there is no room for the dots.
        If (s.Length > n) Then
            If (n > 3) Then
                'reserve 3 chars for '...'
                Return s.Substring(0, n - 3) & "..."
            Else
                'no room, no gap
                Return s.Substring(0, n)
            End If
        End If
        'return padded (has to exact or shorter)
        Return s.PadRight(n)
    End Function

    ''' <summary>
    ''' Inserts space padding into a string until it reached the given number of characters.
    ''' If the entry is greater than the min characters, then it uses the number of characters in stead.
    ''' </summary>
    ''' <param name="s">String</param>
    ''' <param name="min">minimum number of characters</param>
    ''' <param name="n">requested number of characters</param>
    Public Function StringBoxStringPad(ByVal s As String, ByVal min As Integer, ByVal n As Integer) As String
        ' Never clips: a string longer than the larger of min and n comes back unchanged.
        If (n < min) Then n = min
        If (s.Length > n) Then Return s
        Return s.PadRight(n)
    End Function

    ''' <summary>
    ''' Returns a string checksum.
    ''' </summary>
    ''' <param name="s">String</param>
    Public Function StringBoxCRC16String(ByVal s As String) As UInt16
        ' Starts from 0 and applies MathBoxCRC16Char to each character in order. An empty string
        ' gives 0.
        Dim c As Char
        Dim crc As UInt16 = 0
        '
        For Each c In s
            crc = MathBoxCRC16Char(crc, c)
        Next
        '
        Return crc
    End Function

    ''' <summary>
    ''' Checks whether a string line has a valid checksum.
    ''' </summary>
    ''' <param name="s">String</param>
    Public Function StringBoxValidateLine(ByVal s As String) As Boolean
        Try
            '
            Dim source As String
            Dim hexstring As String
            '
            Dim check As UInt16 = 0
            Dim crc As UInt16 = 0
            '
            If ((s IsNot Nothing) AndAlso (s.Length > 7)) Then
                ' The last seven characters form a trailer the CRC does not cover: two unchecked
                ' characters, four hex digits, one unchecked character. Example: for a
                ' 20-character line the CRC covers the first 13, and the digits sit at index 15 to
                ' 18.
                source = s.Substring(0, s.Length - 7)
                hexstring = s.Substring(s.Length - 5, 4)
                ' Bad hex throws and is caught, so a malformed line returns False just like a
                ' mismatch. Lines of seven characters or fewer also return False.
                check = UInt16.Parse(hexstring, System.Globalization.NumberStyles.AllowHexSpecifier, Globalization.CultureInfo.CurrentCulture)
                crc = StringBoxCRC16String(source)
                If (check = crc) Then Return True
            End If
            '
        Catch ex As Exception
        End Try
        '
        Return False
        '
    End Function

    ''' <summary>
    ''' Splits strings by 'delimiter' for use with screen scraping applications.
    ''' </summary>
    Public Function StringBoxSplit(ByVal expression As String, ByVal delimiter As String, ByVal ignoreCase As Boolean, ByVal stripemptylines As Boolean) As String()
        ' Compares delimiter with String.Compare, so ignoreCase follows the current culture.
        ' Example: "a,,b," split on "," gives {"a", "", "b"}. Text after the last delimiter is
        ' added only when non-empty, so a trailing delimiter never adds an empty last item. An
        ' empty expression gives an empty array.
        Dim pos As Integer = 0
        Dim start As Integer = 0
        Dim arraylist As New ArrayList
        '
        Do Until ((pos + delimiter.Length) > expression.Length)
            '
            If (String.Compare(expression.Substring(pos, delimiter.Length), delimiter, ignoreCase) = 0) Then
                '   Delimiter found...
                Dim line As String = expression.Substring(start, (pos - start))
                If ((line = "") And (stripemptylines = True)) Then
                    '   Do not copy to buffer...
                Else
                    arraylist.Add(line)
                End If
                start = pos + delimiter.Length
                pos = start
            Else
                pos += 1
            End If
            '
        Loop
        '
        If start < expression.Length Then arraylist.Add(expression.Substring(start, (expression.Length - start)))
        Dim outputbuffer(arraylist.Count - 1) As String
        arraylist.CopyTo(outputbuffer)
        '
        Return outputbuffer
    End Function

#End Region

#Region " OPTS "

    ''' <summary>
    ''' Returns one of two strings, depending on the result of a test.
    ''' </summary>
    ''' <param name="test">condition to test</param>
    ''' <param name="stryes">returned if the test is true</param>
    ''' <param name="strno">returned if the test is false</param>
    Public Function StringBoxOptionalString(ByVal test As Boolean, ByVal stryes As String, ByVal strno As String) As Object
        If (test = True) Then
            Return stryes
        Else
            Return strno
        End If
    End Function

#End Region

#Region " INT "

    ''' <summary>
    ''' Parses a string into an integer value, validates for a range, and returns true if succeeded. Failed values return 'defaultvalue'.
    ''' </summary>
    ''' <param name="value">ByRef Integer</param>
    ''' <param name="source">ByVal String</param>
    ''' <param name="startindex">ByVal Integer</param>
    ''' <param name="length">ByVal Integer</param>
    Public Function StringBoxTryParseInteger(ByRef value As Integer, ByVal source As String, ByVal startindex As Integer, ByVal length As Integer, ByVal min As Integer, ByVal max As Integer, ByVal defaultvalue As Integer) As Boolean
        Dim r As Boolean = True
        Try
            ' Integer.Parse uses the current culture and allows surrounding spaces and a sign. A
            ' too-short source, bad text or an out-of-range value all leave defaultvalue and
            ' return False.
            value = Integer.Parse(source.Substring(startindex, length))
            If ((value < min) Or (value > max)) Then
                value = defaultvalue
                r = False
            End If
        Catch ex As Exception
            value = defaultvalue
            r = False
        End Try
        Return r
    End Function

    ''' <summary>
    ''' Parses a string into a hex byte value, and returns true if succeeded. Failed values return zero.
    ''' </summary>
    ''' <param name="value">Byte</param>
    ''' <param name="source">String</param>
    ''' <param name="startindex">Integer</param>
    ''' <returns>Boolean</returns>
    Public Function StringBoxTryParseHexByte(ByRef value As Byte, ByVal source As String, ByVal startindex As Integer) As Boolean
        Dim r As Boolean = True
        Try
            ' Exactly two hex digits are read, with no sign or "0x" prefix accepted. Example: "7F"
            ' gives 127.
            value = Byte.Parse(source.Substring(startindex, 2), Globalization.NumberStyles.AllowHexSpecifier)
        Catch ex As Exception
            value = 0
            r = False
        End Try
        Return r
    End Function

#End Region

#Region " DURATION "

    ''' <summary>
    ''' Converts a time span into a friendly duration string.
    ''' </summary>
    Public Function StringBoxDuration(ByVal ts As TimeSpan, ByVal format As enumDurationStringFormat) As String
        Dim s As String
        '
        Select Case format
            Case enumDurationStringFormat.FriendlyHours
                ' Units are chosen by whole count but shown rounded: 90 minutes gives "1.5 hrs"
                ' and 59.6 minutes gives "60 mins". Seconds are truncated. Negative spans fall
                ' through to a negative seconds count.
                If (CInt(Math.Floor(ts.TotalHours)) > 0) Then
                    s = ts.TotalHours.ToString("0.0") & " hrs"
                ElseIf (CInt(Math.Floor(ts.TotalMinutes)) > 0) Then
                    s = ts.TotalMinutes.ToString("0") & " mins"
                Else
                    s = CInt(Math.Floor(ts.TotalSeconds)).ToString & " secs"
                End If
            Case enumDurationStringFormat.FriendlyDays
                If (CInt(Math.Floor(ts.TotalDays)) > 0) Then
                    s = ts.TotalDays.ToString("0.0") & " dys"
                ElseIf (CInt(Math.Floor(ts.TotalHours)) > 0) Then
                    s = ts.TotalHours.ToString("0.0") & " hrs"
                ElseIf (CInt(Math.Floor(ts.TotalMinutes)) > 0) Then
                    s = ts.TotalMinutes.ToString("0") & " mins"
                Else
                    s = CInt(Math.Floor(ts.TotalSeconds)).ToString & " secs"
                End If
            Case enumDurationStringFormat.FriendlyAged
                If (CInt(Math.Floor(ts.TotalDays)) > 0) Then
                    s = ts.TotalDays.ToString("0.0") & " dys ago"
                ElseIf (CInt(Math.Floor(ts.TotalHours)) > 0) Then
                    s = ts.TotalHours.ToString("0.0") & " hrs ago"
                ElseIf (CInt(Math.Floor(ts.TotalMinutes)) > 0) Then
                    s = ts.TotalMinutes.ToString("0") & " mins ago"
                Else
                    s = CInt(Math.Floor(ts.TotalSeconds)).ToString & " secs ago"
                End If
            Case Else
                ' Values outside the enumeration fall back to the TimeSpan's own format.
                s = ts.ToString
        End Select
        '
        Return s
    End Function

#End Region

#Region " BIT/BYTE "

    Public Function StringBoxBinaryByte(ByVal b As Byte, ByVal format As enumStringBoxBinaryFormat) As String
        Dim s As String = ""
        '   MSB
        If ((b And 128) <> 0) Then s = s & "1" Else s = s & "0"
        If ((b And 64) <> 0) Then s = s & "1" Else s = s & "0"
        If ((b And 32) <> 0) Then s = s & "1" Else s = s & "0"
        If ((b And 16) <> 0) Then s = s & "1" Else s = s & "0"
        If ((b And 8) <> 0) Then s = s & "1" Else s = s & "0"
        If ((b And 4) <> 0) Then s = s & "1" Else s = s & "0"
        If ((b And 2) <> 0) Then s = s & "1" Else s = s & "0"
        If ((b And 1) <> 0) Then s = s & "1" Else s = s & "0"
        '   LSB
        '
        Select Case format
            Case enumStringBoxBinaryFormat.WithDecimal
                s = s & " (" & b.ToString & ")"
        End Select
        Return s
    End Function

#End Region

End Module
