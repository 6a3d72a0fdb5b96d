Imports System.Threading

''' <summary>
''' A fixed-size byte ring shared by the serial port's thread, which pushes, and a command's
''' thread, which pops. Each Lock* call waits up to the lock timeout for the lock; when it is not
''' free in time the call does nothing (a push is lost, a pop returns 0).
''' </summary>
Public Class classFifo
    Private state_buffer() As Byte
    Private state_head As Integer
    Private state_count As Integer
    Private state_locktimeoutms As Integer

    Public Sub New(ByVal size As Integer, ByVal locktimeoutms As Integer)
        state_buffer = New Byte(size - 1) {}
        state_locktimeoutms = locktimeoutms
    End Sub

    ''' <summary>
    ''' A byte pushed onto a full FIFO is dropped.
    ''' </summary>
    Public Sub LockPush(ByVal b As Byte)
        If Monitor.TryEnter(state_buffer, state_locktimeoutms) Then
            If state_count < state_buffer.Length Then
                state_buffer((state_head + state_count) Mod state_buffer.Length) = b
                state_count += 1
            End If
            Monitor.Exit(state_buffer)
        End If
    End Sub

    Public Function LockPop() As Byte
        Dim b As Byte = 0
        If Monitor.TryEnter(state_buffer, state_locktimeoutms) Then
            If state_count > 0 Then
                b = state_buffer(state_head)
                state_head = (state_head + 1) Mod state_buffer.Length
                state_count -= 1
            End If
            Monitor.Exit(state_buffer)
        End If
        Return b
    End Function

    Public Function LockIsNotEmpty() As Boolean
        Dim notempty As Boolean = False
        If Monitor.TryEnter(state_buffer, state_locktimeoutms) Then
            notempty = state_count > 0
            Monitor.Exit(state_buffer)
        End If
        Return notempty
    End Function

    Public Sub LockClear()
        If Monitor.TryEnter(state_buffer, state_locktimeoutms) Then
            state_head = 0
            state_count = 0
            Monitor.Exit(state_buffer)
        End If
    End Sub
End Class
