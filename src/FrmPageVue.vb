' The page views (print, global and A4 view of each format) share this form; the fifteen classes
' Module1 creates differ only in format and kind.
Public Class FrmPageVue
    Inherits System.Windows.Forms.Form

    Public Sub AffichePages()
    End Sub

    Public Sub Selector(ByVal Index As Integer)
    End Sub
End Class

Public Class FrmF0PrintVue
    Inherits FrmPageVue
End Class
Public Class FrmF0GlobalVue
    Inherits FrmPageVue
End Class
Public Class FrmF0A4Vue
    Inherits FrmPageVue
End Class
Public Class FrmF1PrintVue
    Inherits FrmPageVue
End Class
Public Class FrmF1GlobalVue
    Inherits FrmPageVue
End Class
Public Class FrmF1A4Vue
    Inherits FrmPageVue
End Class
Public Class FrmF2PrintVue
    Inherits FrmPageVue
End Class
Public Class FrmF2GlobalVue
    Inherits FrmPageVue
End Class
Public Class FrmF2A4Vue
    Inherits FrmPageVue
End Class
Public Class FrmF3PrintVue
    Inherits FrmPageVue
End Class
Public Class FrmF3GlobalVue
    Inherits FrmPageVue
End Class
Public Class FrmF3A4Vue
    Inherits FrmPageVue
End Class
Public Class FrmF4PrintVue
    Inherits FrmPageVue
End Class
Public Class FrmF4GlobalVue
    Inherits FrmPageVue
End Class
Public Class FrmF4A4Vue
    Inherits FrmPageVue
End Class
