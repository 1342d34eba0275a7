''' <summary>
''' A form class whose shown code adds nothing to what Windows Forms' Form provides.
''' </summary>
Public Class FrmWait
    Inherits System.Windows.Forms.Form

End Class
