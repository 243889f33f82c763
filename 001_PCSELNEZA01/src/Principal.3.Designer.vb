Partial Class Principal
    Inherits System.Windows.Forms.Form

End Class
