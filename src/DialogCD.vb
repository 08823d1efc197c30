Public Class DialogCD
    Inherits System.Windows.Forms.Form

    Public TheCDobj As M3.oCD  'The disc with the tracks marked "RIP"
End Class
