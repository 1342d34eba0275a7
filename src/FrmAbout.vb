Public Class FrmAbout
    Inherits System.Windows.Forms.Form

    Private Sub FrmAbout_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' LangRef is filled only after the splash is first shown, so the caption is set here.
        If LangRef(0) <> "" Then Me.Text = nthfield(LangRef(0), Sprooch + 1)
    End Sub
End Class
