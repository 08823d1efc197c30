Partial Public Class M3
    Inherits System.Windows.Forms.Form

End Class
