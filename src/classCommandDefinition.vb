''' <summary>
''' Keeps the bytes and bookkeeping for one command exchange with the instrument. It holds the
''' outgoing command and incoming response buffers, the send, ignore and expect byte counts, the
''' timeout, the outcome and a retry counter. createCommandFromString fills the command buffer and
''' sets state_bytestosend. The caller sets the expected count and timeout, fills the response
''' through the public fields and records the result. ResetAttempts sets the retry limit,
''' AttemptFailureEvent counts failures up to it, and AttemptsAllFailed reports when it has been
''' reached. The read-only properties present this state on a PropertyGrid.
''' </summary>
Public Class classCommandDefinition
    ''' <summary>
    ''' Fixed capacity set once by the constructor; createCommandFromString uses it to clear the
    ''' buffer and to truncate input.
    ''' </summary>
    Private state_commandlen As Integer
    Private state_responselen As Integer
    Public state_command() As Byte
    Public state_response() As Byte
    Public state_bytestosend As Integer
    Public state_bytestoignore As Integer
    ''' <summary>
    ''' Leading received bytes to skip, so stored response data starts at index 0 after them.
    ''' </summary>
    Public state_bytesexpected As Integer
    Public state_timeoutms As Integer
    Public state_lastresult As enumCommandResult
    Public state_bytesreceived As Integer
    Public state_duration As TimeSpan
    Public state_attempt As Integer
    Public state_attempts As Integer
    Public state_attemptfail As Boolean

    Private Const PROPERTYGROUP_GENERAL = "01 General"
    Private Const FIELD_DESC_COMMAND = "command string"
    Private Const FIELD_DESC_RESPONSE = "response string"
    Private Const FIELD_DESC_BYTESTOSEND = "total number of bytes to send"
    Private Const FIELD_DESC_BYTESTOIGNORE = "total number of bytes to ignore"
    Private Const FIELD_DESC_BYTESEXPECTED = "total number of bytes expected"
    Private Const FIELD_DESC_TIMEOUT_MS = "timeout for command (ms)"
    Private Const FIELD_DESC_LASTRESULT = "last result"
    Private Const FIELD_DESC_BYTESRECEIVED = "bytes received"
    Private Const FIELD_DESC_DURATION = "duration of last issue attempt"
    Private Const FIELD_DESC_ATTEMPTS = "attempts"

    ' For displaying on PropertyGrid
    <System.ComponentModel.Category(PROPERTYGROUP_GENERAL), _
     System.ComponentModel.Description(FIELD_DESC_COMMAND)> _
    Public ReadOnly Property TheCommand() As String
        Get
            ' Shows the command in escaped form, so control bytes such as the trailing CR appear
            ' as "<013>".
            Return strBuildFromByteArray(state_command)
        End Get
    End Property

    <System.ComponentModel.Category(PROPERTYGROUP_GENERAL), _
     System.ComponentModel.Description(FIELD_DESC_RESPONSE)> _
     Public ReadOnly Property TheResponse() As String
        Get
            Return strBuildFromByteArray(state_response)
        End Get
    End Property

    <System.ComponentModel.Category(PROPERTYGROUP_GENERAL), _
     System.ComponentModel.Description(FIELD_DESC_BYTESTOSEND)> _
     Public ReadOnly Property TotalBytesToSend() As Integer
        Get
            Return state_bytestosend
        End Get
    End Property

    <System.ComponentModel.Category(PROPERTYGROUP_GENERAL), _
     System.ComponentModel.Description(FIELD_DESC_BYTESTOIGNORE)> _
     Public ReadOnly Property TotalBytesToIgnore() As Integer
        Get
            Return state_bytestoignore
        End Get
    End Property

    <System.ComponentModel.Category(PROPERTYGROUP_GENERAL), _
     System.ComponentModel.Description(FIELD_DESC_BYTESEXPECTED)> _
     Public ReadOnly Property TotalBytesExpected() As Integer
        Get
            Return state_bytesexpected
        End Get
    End Property
    <System.ComponentModel.Category(PROPERTYGROUP_GENERAL), _
    System.ComponentModel.Description(FIELD_DESC_TIMEOUT_MS)> _
    Public ReadOnly Property TimeoutMS() As Integer
        Get
            Return state_timeoutms
        End Get
    End Property
    <System.ComponentModel.Category(PROPERTYGROUP_GENERAL), _
     System.ComponentModel.Description(FIELD_DESC_LASTRESULT)> _
     Public ReadOnly Property LastResult() As enumCommandResult
        Get
            Return state_lastresult
        End Get
    End Property

    <System.ComponentModel.Category(PROPERTYGROUP_GENERAL), _
     System.ComponentModel.Description(FIELD_DESC_BYTESRECEIVED)> _
     Public ReadOnly Property BytesReceived() As Integer
        Get
            Return state_bytesreceived
        End Get
    End Property
    <System.ComponentModel.Category(PROPERTYGROUP_GENERAL), _
        System.ComponentModel.Description(FIELD_DESC_DURATION)> _
        Public ReadOnly Property ReceiveDuration() As String
        Get
            Return strDuration(state_duration)
        End Get
    End Property
    <System.ComponentModel.Category(PROPERTYGROUP_GENERAL), _
     System.ComponentModel.Description(FIELD_DESC_ATTEMPTS)> _
     Public ReadOnly Property Attempts() As String
        Get
            ' With two failures out of five this reads "2 of 5 (False)"; the Boolean's own text
            ' shows whether the limit was reached.
            Return state_attempt.ToString & " of " & state_attempts.ToString & " (" & state_attemptfail & ")"
        End Get
    End Property


    ''' <summary>
    ''' Array.Resize on an unassigned array creates a zero-filled array of the given length; with a
    ''' size of 0 the property view shows "&lt;empty&gt;".
    ''' </summary>
    Public Sub New(ByVal size_command As Integer, ByVal size_response As Integer)
        state_commandlen = size_command
        state_responselen = size_response
        Array.Resize(state_command, state_commandlen)
        Array.Resize(state_response, state_responselen)
    End Sub

    Public Sub ResetAttempts(ByVal attempts As Integer)
        state_attempt = 0
        state_attempts = attempts
        state_attemptfail = False
    End Sub

    Public Function AttemptMessage() As String
        ' Shows the attempt about to run, counted from one: after ResetAttempts(5) this gives "(1
        ' of 5)".
        Return "(" + CStr(state_attempt + 1) + " of " + CStr(state_attempts) + ")"
    End Function

    Public Sub AttemptFailureEvent()
        state_attempt = state_attempt + 1
        ' With a limit of 5, the fifth failure makes state_attempt 5 and sets the flag. Later
        ' failures keep it clamped at 5. A limit of 0 sets the flag on the first failure.
        If state_attempt >= state_attempts Then
            state_attempt = state_attempts
            state_attemptfail = True
        End If
    End Sub

    Public Function AttemptsAllFailed() As Boolean
        Return state_attemptfail
    End Function

    Private Function strBuildFromByteArray(ByVal bytearray As Byte()) As String
        Dim curByte As Byte
        Dim i As Integer

        strBuildFromByteArray = ""
        i = 0
        If bytearray.Count = 0 Then
            strBuildFromByteArray = "<empty>"
        Else
            'build an escaped reply by adding text chars as is for printable ranges, and
            'using the <xyz> notation (in decimal format) for bytes outside of that range
            While i < bytearray.Count AndAlso bytearray(i) > 0
                ' The loop stops at the first zero byte. The buffers are zero-filled, so unused
                ' tail space is not shown, and a zero inside the data also ends the text there.
                curByte = bytearray(i)
                ' Bytes 32 to 127 pass through as characters, and everything else becomes three
                ' decimal digits. For example, bytes 65, 10 give "A<010>".
                If curByte > 31 And curByte < 128 Then
                    strBuildFromByteArray &= ChrW(curByte)
                Else
                    strBuildFromByteArray &= "<" + curByte.ToString("000") + ">"
                End If
                i += 1
            End While
        End If
    End Function


    ''' <summary>
    ''' Milliseconds take three digits, so 5 ms shows as ".005" and 250 ms as ".250".
    ''' </summary>
    Private Function strDuration(ByVal ts As TimeSpan) As String
        '2014-06-22: changed to accept a time span and removed the side-effect reference (ByRef)
        Return ts.Hours.ToString("00") + ":" + ts.Minutes.ToString("00") + ":" + ts.Seconds.ToString("00") + "." + ts.Milliseconds.ToString("000")
    End Function

    ''' <summary>
    ''' If any index from start to start+len-1 lies outside the response buffer, the exception
    ''' discards any partial text and "" is returned. A len of 0 or less also gives "".
    ''' </summary>
    Public Function strTryGrabBitOfResponse(ByVal start As Integer, ByVal len As Integer) As String
        Dim i As Integer
        Dim scratch As String = ""

        'attempt to grab a response fragment from the .response field
        Try
            For i = start To start + (len - 1)
                Select Case state_response(i)
                    Case &HA
                        scratch &= vbLf
                    Case &HD
                        scratch &= vbCr
                    Case Else
                        scratch &= ChrW(state_response(i))
                End Select
            Next
        Catch ex As Exception
            'ignore issues
            scratch = ""
        End Try
        Return scratch
    End Function

    Public Sub createCommandFromString(ByVal strcommand As String)
        Dim ch As Char

        ' Zeroes the whole buffer so bytes from a longer earlier command do not linger after the
        ' new one.
        Array.Clear(state_command, 0, state_commandlen)

        'expect vbCrLf at the end of anything passed in
        If strcommand.Length > state_commandlen - 2 Then
            ' Reserves two bytes of capacity. With 35 bytes, a 40-character string is cut to 33
            ' characters, the CR makes 34 bytes to send, and the last byte stays zero.
            strcommand = strcommand.Substring(0, state_commandlen - 2)
        End If

        'rebuild into the command array
        state_bytestosend = 0
        For Each ch In strcommand
            ' Characters, including any CR LF already in the input, are copied as they are; the
            ' appended CR follows them.
            state_command(state_bytestosend) = Asc(ch)
            state_bytestosend += 1
        Next

        'add the enter at the end.
        state_command(state_bytestosend) = Asc(vbCr)
        state_bytestosend += 1
    End Sub
    ''' <summary>
    ''' Unknown (0) is what a new instance's state_lastresult holds before any command has been
    ''' issued.
    ''' </summary>
    Public Enum enumCommandResult
        Unknown = 0
        Success = 1
        ComException = 2
        Timeout = 3
        ValidationFailure = 4
        SyncFailure = 5
    End Enum


End Class
