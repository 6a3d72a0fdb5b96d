' Tracks an inclusive Integer range in structMinMaxInteger and a Long range in structMinMaxLong,
' each held as two mutable bounds. Callers seed it with the constructor or Init, then widen it
' with Update. Range, MidPoint and Contains read it back, and Ratio turns a value into a 0..1
' position. RatioFrom takes a value's position in another range and maps it onto this one.
Option Explicit On

Imports WinHound.moduleMathBox

Public Structure structMinMaxInteger
    '
    Private state_min As Integer
    Private state_max As Integer
    '
    Public Sub New(ByVal min As Integer, ByVal max As Integer)
        state_min = min
        state_max = max
    End Sub
    '
    Public Sub Init(ByVal seed As Integer)
        Min = seed
        Max = seed
    End Sub
    '
    Public Sub Init(ByVal min As Integer, ByVal max As Integer)
        Me.Min = min
        Me.Max = max
    End Sub
    '
    Public Sub Update(ByVal newvalue As Integer)
        ' Update only widens a bound and never shrinks one. A default value starts at 0..0, so
        ' unless Init runs first the range always takes in zero.
        If Min > newvalue Then Min = newvalue
        If Max < newvalue Then Max = newvalue
    End Sub
    '
    Public Property Min() As Integer
        Get
            Return state_min
        End Get
        Set(ByVal value As Integer)
            state_min = value
        End Set
    End Property
    '
    Public Property Max() As Integer
        Get
            Return state_max
        End Get
        Set(ByVal value As Integer)
            state_max = value
        End Set
    End Property
    '
    Public ReadOnly Property Range() As Integer
        Get
            Return (Max - Min)
        End Get
    End Property
    '
    Public ReadOnly Property MidPoint() As Integer
        Get
            ' Half the span is rounded by CInt, which rounds halves to even, before Min is added.
            ' So Min 0 and Max 5 give CInt(2.5) = 2.
            Return CInt((Max - Min) / 2.0) + Min
        End Get
    End Property
    '
    Default Public ReadOnly Property Contains(ByVal v As Integer) As Boolean
        Get
            If v >= Min And v <= Max Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property
    '
    Public Function Ratio(ByVal value As Integer) As Double
        ' Values at or past either end clamp to 1.0 or 0.0. When Min equals Max every value takes
        ' one of these branches, so the division below is never reached with a zero Range.
        ' Example: Min 10, Max 20, value 15 gives 5 / 10 = 0.5.
        If value >= Max Then
            Return 1.0
        ElseIf value <= Min Then
            Return 0.0
        Else
            Dim c_value As Double = value - Min
            Return (c_value / Range)
        End If
    End Function
    '
    Public Function RatioFrom(ByVal value As Integer, ByVal vMinMax As structMinMaxInteger) As Integer
        ' With vMinMax at 0..100 and this range at 10..30, value 25 gives ratio 0.25 and 20 * 0.25
        ' + 10 = 15. The Double result is rounded to Integer on return.
        If value >= vMinMax.Max Then
            Return Max
        ElseIf value <= vMinMax.Min Then
            Return Min
        Else
            Dim seed_ratio As Double = vMinMax.Ratio(value)
            Return (Range * seed_ratio) + Min
        End If
    End Function
    '
End Structure

''' <summary>
''' The Long form of the range above, without Ratio or RatioFrom. Its MidPoint rounds half the span
''' with CLng in the same way.
''' </summary>
Public Structure structMinMaxLong
    '
    Private state_min As Long
    Private state_max As Long
    '
    Public Sub New(ByVal min As Long, ByVal max As Long)
        state_min = min
        state_max = max
    End Sub
    '
    Public Sub Init(ByVal seed As Long)
        Min = seed
        Max = seed
    End Sub
    '
    Public Sub Init(ByVal min As Long, ByVal max As Long)
        Me.Min = min
        Me.Max = max
    End Sub
    '
    Public Sub Update(ByVal newvalue As Long)
        If Min > newvalue Then Min = newvalue
        If Max < newvalue Then Max = newvalue
    End Sub
    '
    Public Property Min() As Long
        Get
            Return state_min
        End Get
        Set(ByVal value As Long)
            state_min = value
        End Set
    End Property
    '
    Public Property Max() As Long
        Get
            Return state_max
        End Get
        Set(ByVal value As Long)
            state_max = value
        End Set
    End Property
    '
    Public ReadOnly Property Range() As Long
        Get
            Return (Max - Min)
        End Get
    End Property
    '
    Public ReadOnly Property MidPoint() As Long
        Get
            Return CLng((Max - Min) / 2.0) + Min
        End Get
    End Property
    '
    Default Public ReadOnly Property Contains(ByVal v As Long) As Boolean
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
