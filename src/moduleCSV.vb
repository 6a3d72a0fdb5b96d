''' <summary>
''' Builds comment-style header text for CSV output: a verbose block that lists each field with its
''' description, and a comma-separated line of column names. Both functions walk the first total
''' entries of the names array and skip entries that are Nothing.
''' </summary>
Module moduleCSV

#Region "   CSV LIBRARY "

    Public Function csvLibHeaderVerbose(ByVal title As String, ByVal names() As String, ByVal descs() As String, ByVal total As Integer) As String
        Dim header As String = ""
        Dim i As Integer
        ' Names are padded or clipped to 19 characters so the description commas line up; a
        ' 25-character name becomes its first 16 characters plus '...'.
        Dim col1 As Integer = 19
        Dim gap As String = "   "
        '
        '   Add title...
        header &= "// ----------------------------------------------------" & vbCrLf
        header &= "// " & title.ToUpper & vbCrLf
        header &= "// ----------------------------------------------------" & vbCrLf
        '   Add column names...
        header &= "// " & StringBoxStringClipPad("field", col1) & gap & ",description" & vbCrLf
        header &= "// ----------------------------------------------------" & vbCrLf
        '   Add 'the rest'...
        For i = 0 To total - 1
            If (names(i) IsNot Nothing) Then header &= "// " & StringBoxStringClipPad(names(i), col1) & gap & "," & descs(i) & vbCrLf
        Next
        '
        Return header
    End Function

    Public Function csvLibHeaderColumns(ByVal names() As String, ByVal total As Integer) As String
        Dim colnames As String = ""
        Dim i As Integer
        '
        For i = 0 To total - 1
            If (names(i) IsNot Nothing) Then
                ' The separator goes before each name after the first, so {"a", Nothing, "b"}
                ' gives "a, b".
                If (colnames <> "") Then colnames = colnames & ", "
                colnames = colnames & names(i)
            End If
        Next
        '
        Return colnames
    End Function

#End Region

End Module
