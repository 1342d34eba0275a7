Partial Class FrmEdit
    Inherits System.Windows.Forms.Form

    Friend WithEvents CanVect As System.Windows.Forms.PictureBox
    Friend WithEvents PanVect As System.Windows.Forms.Panel
    Friend WithEvents PanObj As System.Windows.Forms.Panel
    Friend WithEvents PanImg As System.Windows.Forms.Panel
    Friend WithEvents VScrollVect As System.Windows.Forms.VScrollBar
End Class
