Public Class FrmHF
    Inherits System.Windows.Forms.Form

End Class
