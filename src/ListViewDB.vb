''' <summary>
''' Turns on the inherited DoubleBuffered property as soon as an instance is constructed.
''' </summary>
Public Class ListViewDB

    Public Sub New()
        DoubleBuffered = True
    End Sub

End Class
