Partial Class TreeViewDB
    Inherits System.Windows.Forms.TreeView

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

End Class
