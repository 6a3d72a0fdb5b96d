''' <summary>
''' A mutable pair of Long coordinates. The constructor hands off to Update, and the X and Y
''' properties read and write the same two private fields directly, with no checks.
''' </summary>
Public Structure PointL
    Private state_x As Long
    Private state_y As Long
    '
    Public Sub New(ByVal x As Long, ByVal y As Long)
        Update(x, y)
    End Sub
    '
    Public Sub Update(ByVal x As Long, ByVal y As Long)
        state_x = x
        state_y = y
    End Sub
    '
    Public Property X() As Long
        Get
            Return state_x
        End Get
        Set(ByVal value As Long)
            state_x = value
        End Set
    End Property
    '
    Public Property Y() As Long
        Get
            Return state_y
        End Get
        Set(ByVal value As Long)
            state_y = value
        End Set
    End Property
    '
End Structure
