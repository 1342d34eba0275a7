' A dialog whose caller shows it and, once it hides itself, reads the public cancelled flag to
' learn the outcome. Confirming requires non-empty EdfName text, clears DrawBackground and deletes
' the PMB0000 bitmap under ItemsPath before reporting not cancelled. Each radio button presets
' CBox to its own number, and CBox falls back to that number when its text isn't numeric.
Option Strict Off
Option Explicit On 
Public Class FrmNew
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' True after CmdCancel, False after a successful Button2 click.
    ''' </summary>
    Public cancelled As Boolean
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub
    Private Sub CmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        cancelled = True
        Me.Hide()
    End Sub
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' On empty text, field Sprooch+1 of LangRef(5) is shown and the form stays open.
        If EdfName.Text = "" Then
            MsgBox(nthfield(LangRef(5), Sprooch + 1))
            Exit Sub
        End If
        DrawBackground = False
        DeletePath(ItemsPath & "PMB0000" & ".bmp")
        cancelled = False
        Me.Hide()
    End Sub
    Private Sub FrmNew_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Integer division centres the form; a 1920-wide screen and 400-wide form give Left 760.
        Me.Left = (Screen.PrimaryScreen.Bounds.Width - Me.Width) \ 2
        Me.Top = (Screen.PrimaryScreen.Bounds.Height - Me.Height) \ 2
    End Sub
    Private Sub RoB1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RoB1.CheckedChanged
        CBox.Text = "12"
    End Sub
    Private Sub RoB2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RoB2.CheckedChanged
        CBox.Text = "8"
    End Sub
    Private Sub RoB3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RoB3.CheckedChanged
        CBox.Text = "16"
    End Sub
    Private Sub RoB4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RoB4.CheckedChanged
        CBox.Text = "4"
    End Sub
    Private Sub RoB5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RoB5.CheckedChanged
        CBox.Text = "8"
    End Sub
    Private Sub CBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBox.TextChanged
        ' Val gives 0 for empty or non-numeric text such as "abc", so the checked radio's number
        ' is restored; that assignment raises TextChanged again, and since Val is then non-zero
        ' the handler stops there.
        If Val(CBox.Text) = 0 Then
            If RoB1.Checked Then CBox.Text = 12
            If RoB2.Checked Then CBox.Text = 8
            If RoB3.Checked Then CBox.Text = 16
            If RoB4.Checked Then CBox.Text = 4
            If RoB5.Checked Then CBox.Text = 8
        End If
        ' Focus returns to EdfName unless the user is editing CBox.
        If Not CBox.Focused Then EdfName.Focus()
    End Sub
    Private Sub GrB1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GrB1.Enter
    End Sub
End Class
