
''' <summary>
''' Counts command and stream outcomes, and reports stream failures as failed/parsed with the
''' percentage that succeeded.
''' </summary>
Public Structure StructComStatistics
    Public command_pass As Integer
    Public command_fail As Integer
    Public stream_parsed As Integer
    Public stream_failed As Integer
    Public sub ResetStats()
        command_fail = 0
        command_pass = 0
        stream_parsed = 0
        stream_failed = 0
    End sub
    Public function strComErrorStats() As String
        ' With nothing parsed, the fixed text stands in so the ratio never divides by zero.
        if stream_parsed > 0 then
            ' For example, 1 failed of 4 parsed gives "1/4 (75.0%)".
            Return stream_failed & "/" & stream_parsed & " (" & ((1-(stream_failed/stream_parsed)) * 100).ToString("0.0") & "%)"
        else
            Return "0/0 (100.0%)"
        end if
    end function
End Structure
