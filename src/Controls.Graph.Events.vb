''' <summary>
''' Carries a graph event code and a message to GraphEvent handlers; the one-argument constructor
''' sets the message to an empty string instead of Nothing.
''' </summary>
Public Structure structGraphEventArgs
    Public event_code As enumGraphEvent
    Public event_message As String
    Public Sub New(ByVal code As enumGraphEvent)
        event_code = code
        event_message = ""
    End Sub
    Public Sub New(ByVal code As enumGraphEvent, ByVal message As String)
        event_code = code
        event_message = message
    End Sub
    Public Enum enumGraphEvent
        DoubleClick
        SingleClick
        DataSeriesChanged
        Problem
    End Enum
End Structure
