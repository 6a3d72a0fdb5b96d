' Tracks an inclusive DateTime range, seeded by the constructor or Init and widened by Update.
' Range gives the span as a TimeSpan. The default Percentage property places a time within a
' window that ends at Max, working on tick counts through the MathBox ratio helper.
Imports WinHound.moduleMathBox

Public Structure structMinMaxDateTime
    '
    Private state_min As DateTime
    Private state_max As DateTime
    '
    Public Sub New(ByVal min As DateTime, ByVal max As DateTime)
        Me.Min = min
        Me.Max = max
    End Sub
    '
    Public Sub Init(ByVal seed As DateTime)
        Min = seed
        Max = seed
    End Sub
    '
    Public Sub Init(ByVal min As DateTime, ByVal max As DateTime)
        Me.Min = min
        Me.Max = max
    End Sub
    '
    Public Sub Update(ByVal newvalue As DateTime)
        ' Update only widens. A default value starts with both bounds at DateTime.MinValue, so Min
        ' stays there unless Init runs first.
        If Min > newvalue Then Min = newvalue
        If Max < newvalue Then Max = newvalue
    End Sub
    '
    Public Property Min() As DateTime
        Get
            Return state_min
        End Get
        Set(ByVal value As DateTime)
            state_min = value
        End Set
    End Property
    '
    Public Property Max() As DateTime
        Get
            Return state_max
        End Get
        Set(ByVal value As DateTime)
            state_max = value
        End Set
    End Property
    '
    Public ReadOnly Property Range() As TimeSpan
        Get
            Return (Max - Min)
        End Get
    End Property
    '
    Default Public ReadOnly Property Percentage(ByVal dt As DateTime, ByVal window As TimeSpan) As Double
        Get
            'Returns the PERCENTAGE posistion of dt within the bounds of [Max-window] and [Max]
            Dim c_v_low As Long = Max.Subtract(window).Ticks
            Dim c_v_hi As Long = Max.Ticks
            Dim c_v As Long = dt.Ticks
            ' The window sets the low end, not Min, and the result is a 0..1 fraction clamped at
            ' both ends. With Max at 12:00 and a 10-minute window, 11:55 gives 0.5 and anything
            ' before 11:50 gives 0.0.
            Return MathBoxDoubleDoubleRatio(c_v, c_v_low, c_v_hi, 0.0, 1.0)
        End Get
    End Property
    '
    Public ReadOnly Property Contains(ByVal dt As DateTime) As Boolean
        Get
            If dt >= Min And dt <= Max Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property
    '
End Structure
