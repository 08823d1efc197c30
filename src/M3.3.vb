Partial Public Class M3
    Inherits System.Windows.Forms.Form

#Region "Other Controls(New Form Items)"
#End Region
End Class
