Public Class FrmIlink
    Inherits System.Windows.Forms.Form

End Class
