''' <summary>
''' A mutable pair of Double coordinates, set by the constructor, by Update or by the X and Y
''' properties. Deflate and Inflate build and return a new point and leave this one as it was. Their
''' percentages are plain fractions, not percents.
''' </summary>
Public Structure PointD
    '
    Private state_x As Double
    Private state_y As Double
    '
    Public Sub New(ByVal x As Double, ByVal y As Double)
        Update(x, y)
    End Sub
    '
    Public Sub Update(ByVal x As Double, ByVal y As Double)
        state_x = x
        state_y = y
    End Sub
    '
    Public Function PercentageOf(ByVal v As Double, ByVal pc As Double) As Double
        ' The pc value is used as a fraction as it stands, so PercentageOf(200, 0.1) gives 20.
        Return v * pc
    End Function
    '
    Public Function Deflate(ByVal x_pc As Double, ByVal y_pc As Double) As PointD
        Dim newpoint As PointD
        ' Each axis moves by its own fraction of itself: (100, 50) deflated by (0.1, 0.2) gives
        ' (90, 40), and inflated by the same gives (110, 60).
        newpoint.X = state_x - PercentageOf(state_x, x_pc)
        newpoint.Y = state_y - PercentageOf(state_y, y_pc)
        Return newpoint
    End Function
    '
    Public Function Inflate(ByVal x_pc As Double, ByVal y_pc As Double) As PointD
        Dim newpoint As PointD
        newpoint.X = state_x + PercentageOf(state_x, x_pc)
        newpoint.Y = state_y + PercentageOf(state_y, y_pc)
        Return newpoint
    End Function
    '
    Public Property X() As Double
        Get
            Return state_x
        End Get
        Set(ByVal value As Double)
            state_x = value
        End Set
    End Property
    '
    Public Property Y() As Double
        Get
            Return state_y
        End Get
        Set(ByVal value As Double)
            state_y = value
        End Set
    End Property
    '
End Structure
