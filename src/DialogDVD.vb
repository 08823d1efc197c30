Public Class DialogDVD
    Inherits System.Windows.Forms.Form

    Public DVDTitles() As M3.DVDFile  'The titles chosen, one per queue entry
    Public dvdCSSbool As Boolean  'Whether the disc needs CSS decryption
End Class
