Partial Class TableLayoutPanelDB
    Inherits System.Windows.Forms.TableLayoutPanel

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

End Class
