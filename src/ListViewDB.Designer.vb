Partial Class ListViewDB
    Inherits System.Windows.Forms.ListView

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

End Class
