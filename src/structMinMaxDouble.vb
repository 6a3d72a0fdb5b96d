''' <summary>
''' A mutable inclusive range of Doubles, stored as the X (Min) and Y (Max) of a PointD. Init seeds
''' it, and Update and UpdateFrom only widen it. The Inflate and Deflate members move the ends,
''' either by a percent of the current Range or by absolute amounts. Scale and ScaleFrom map both
''' ends through mx * v + c.
''' </summary>
Public Structure structMinMaxDouble
    '
    Private state_minmax As PointD
    '
    Public Sub Init(ByVal seed As Double)
        Min = seed
        Max = seed
    End Sub
    '
    Public Sub Init(ByVal min As Double, ByVal max As Double)
        Me.Min = min
        Me.Max = max
    End Sub
    '
    Public Sub InitAndInflate(ByVal value As Double, ByVal pc As Double)
        ' Here the margin is a percent of the value itself, not of a span, so value 200 with pc 5
        ' becomes 190..210.
        Dim amount As Double = value * (pc / 100.0)
        Init(value)
        InflateAmount(amount, amount)
    End Sub
    '
    Public Sub Update(ByVal newvalue As Double)
        If Min > newvalue Then Min = newvalue
        If Max < newvalue Then Max = newvalue
    End Sub
    '
    Public Sub UpdateFrom(ByVal source As structMinMaxDouble)
        ' Each end takes the wider of the two, so a source lying inside the current range changes
        ' nothing.
        If Min > source.Min Then Min = source.Min
        If Max < source.Max Then Max = source.Max
    End Sub
    '
    Public Sub InflateAmount(ByVal amount_min As Double, ByVal amount_max As Double)
        Min -= amount_min
        Max += amount_max
    End Sub
    '
    Public Sub InflatePCMin(ByVal pc As Double)
        ' A percent of the current span is added at one end only: 10..20 with pc 10 becomes 9..20.
        InflateAmount(Range * (pc / 100.0), 0.0)
    End Sub
    '
    Public Sub InflatePCMax(ByVal pc As Double)
        InflateAmount(0.0, Range * (pc / 100.0))
    End Sub
    '
    Public Sub InflatePC(ByVal pc As Double)
        Dim amount As Double = Range * (pc / 100.0)
        InflateAmount(amount, amount)
    End Sub
    '
    Public Sub Deflate(ByVal pc As Double)
        ' Both ends move inward by pc percent of the span each, so 10..20 with pc 10 becomes
        ' 11..19.
        Dim amount As Double = Range * (pc / 100.0)
        Min += amount
        Max -= amount
    End Sub
    '
    Public Sub Scale(ByVal mx As Double, ByVal c As Double)
        ' Both ends go through the same linear map, mx * v + c. A negative mx leaves the larger
        ' result in Min, and nothing here puts the ends back in order.
        Min = (Min * mx) + c
        Max = (Max * mx) + c
    End Sub
    '
    Public Sub ScaleFrom(ByVal source As structMinMaxDouble, ByVal mx As Double, ByVal c As Double)
        Min = (source.Min * mx) + c
        Max = (source.Max * mx) + c
    End Sub
    '
    Public Property Min() As Double
        Get
            Return state_minmax.X
        End Get
        Set(ByVal value As Double)
            state_minmax.X = value
        End Set
    End Property
    '
    Public Property Max() As Double
        Get
            Return state_minmax.Y
        End Get
        Set(ByVal value As Double)
            state_minmax.Y = value
        End Set
    End Property
    '
    Public ReadOnly Property Range() As Double
        Get
            Return Max - Min
        End Get
    End Property
    '
    Default Public ReadOnly Property Contains(ByVal v As Double) As Boolean
        Get
            If v >= Min And v <= Max Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property
    '
End Structure
