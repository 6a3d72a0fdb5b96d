''' <summary>
''' Holds the four pixel margins around a graph's plot area. debugText writes them one per line,
''' labelled top, bottom, left and right.
''' </summary>
Public Structure structGraph2DDimentions
    Public margin_T As Integer
    Public margin_B As Integer
    Public margin_L As Integer
    Public margin_R As Integer
    '
    Public Function debugText() As String
        Dim t As String = ""
        t = t & "margin_top      = " & margin_T & vbNewLine
        t = t & "margin_bottom   = " & margin_B & vbNewLine
        t = t & "margin_left     = " & margin_L & vbNewLine
        t = t & "margin_right    = " & margin_R & vbNewLine
        Return t
    End Function
    '
End Structure
