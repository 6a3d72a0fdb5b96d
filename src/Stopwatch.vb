''' <summary>
''' Times one named piece of work in seconds. It takes precedence over System.Diagnostics.Stopwatch
''' within the project.
''' </summary>
Public Class Stopwatch
    Private state_name As String
    Private state_start As DateTime

    Public Sub New()
        Start("")
    End Sub

    Public Sub New(ByVal name As String)
        Start(name)
    End Sub

    Public Sub Start(ByVal name As String)
        state_name = name
        state_start = DateTime.Now
    End Sub

    ''' <summary>
    ''' Seconds since Start.
    ''' </summary>
    Public Function ElapsedTime() As Double
        Return DateTime.Now.Subtract(state_start).TotalSeconds
    End Function

    ''' <summary>
    ''' Ends the timing and returns its seconds.
    ''' </summary>
    Public Function Done() As Double
        Return ElapsedTime()
    End Function
End Class
