''' <summary>
''' A command text with its reply length and timeout, which can be packed as
''' "command|e&lt;bytes&gt;|t&lt;ms&gt;".
''' </summary>
Public Structure structCommandDefinitionBasic
    Public name As String
    Public command As String
    Public expected As Integer
    Public timeout_ms As Integer

    'composite options
    'nameless construction doublesup the name with command
    'command is composite with a flag section read from the string, and can always accept strings 
    'in a longer format with |e### and |t#### to specify expected bytes and timeout(in ms).

    Public Sub New(ByVal _name As String, ByVal _composite As String, ByVal _timeout_ms As Integer)
        init(_name, _composite, _timeout_ms)
    End Sub

    Public Sub New(ByVal _composite As String, ByVal _timeout_ms As Integer)
        init(Nothing, _composite, _timeout_ms)
    End Sub
    Private Sub init(ByVal _name As String, ByVal _composite As String, ByVal _timeout_ms As Integer)
        command = ""
        expected = 0
        timeout_ms = _timeout_ms
        TryUnpackCommand(_composite)
        If Not _name Is Nothing Then
            name = _name
        Else
            ' Without a name, the name is the unpacked command, not the full composite.
            name = command
        End If
    End Sub
    ''' <summary>
    ''' "x|e5|t200" gives command "x", expected 5 and timeout 200. Segments that start with another
    ''' letter are ignored, and a later e or t overrides an earlier one.
    ''' </summary>
    Public Sub TryUnpackCommand(ByVal _composite As String)
        Dim i As Integer
        Dim sSplit() As String

        Try
            'try an unbundle compositeClass option
            sSplit = _composite.Split("|"c)
            If sSplit.Count > 1 Then
                command = sSplit(0)
                For i = 1 To sSplit.Count - 1
                    Select Case sSplit(i)(0)
                        Case "e"c
                            expected = Integer.Parse(sSplit(i).Substring(1))
                        Case "t"c
                            timeout_ms = Integer.Parse(sSplit(i).Substring(1))
                    End Select
                Next
            Else
                ' With no "|" present, zero bytes are expected.
                command = _composite
                expected = 0
            End If
        Catch ex As Exception
            'fall through option.
            command = _composite
            ' An empty segment, a bad number or a Nothing composite ends here, and the whole
            ' composite becomes the command. A timeout already parsed is kept.
            expected = 0
        End Try
    End Sub

End Structure
