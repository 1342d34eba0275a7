' Centres itself on the primary screen, takes its label texts from LangRef, and records the user's
' choice in Okey before hiding rather than closing, so the caller can still read Okey afterwards.
Option Strict Off
Option Explicit On
Public Class FrmAlert
    Inherits System.Windows.Forms.Form
    Public Okey As Boolean

    Private Sub FrmAlert_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Integer division centres the form; for example, a 1920-wide screen and a 400-wide form
        ' give Left = 760.
        Me.Left = (Screen.PrimaryScreen.Bounds.Width - Me.Width) \ 2
        Me.Top = (Screen.PrimaryScreen.Bounds.Height - Me.Height) \ 2
    End Sub

    Private Sub FrmAlert_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' These texts are set on each activation, not once at load, so they follow the current
        ' Sprooch value each time the dialog comes forward.
        StTAlert.Text = nthfield(LangRef(196), Sprooch + 1)
        PushCancel.Text = nthfield(LangRef(12), Sprooch + 1)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Okey = True
        Me.Hide()
    End Sub

    Private Sub PushCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PushCancel.Click
        Okey = False
        Me.Hide()
    End Sub
End Class
