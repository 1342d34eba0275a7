Public Class FrmHF
    Inherits System.Windows.Forms.Form

    ' The text and alignment go to the page being edited, then to the pages RobSec0 (all) or
    ' RobSec1 (all but the front page) names; RobSec2 copies nothing. RobF0 (centred) is stored
    ' as 1 and RobF1 (justified) as 0, as InitDlgHF reads them back.
    Private Sub Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ok.Click
        Dim i As Integer
        SetHF(SelPage - 1)
        If RobSec0.Checked Or RobSec1.Checked Then
            For i = IIf(RobSec0.Checked, 0, 1) To MaxPage - 1
                SetHF(i)
            Next i
        End If
        Me.Hide()
        DlgEdit.Repaint()
    End Sub

    Private Sub SetHF(ByVal page As Integer)
        If HeaderOrFooter = 0 Then
            Header(page) = EdfKf.Text
            HeaderF(page) = IIf(RobF0.Checked, 1, 0)
        Else
            Footer(page) = EdfKf.Text
            FooterF(page) = IIf(RobF0.Checked, 1, 0)
        End If
    End Sub

    Private Sub PushCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PushCancel.Click
        Me.Hide()
    End Sub

    ' "#" stands for the page number; PageNumber puts the number in its place when it is drawn.
    Private Sub Cmd2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmd2.Click
        EdfKf.SelectedText = "#"
        EdfKf.Focus()
    End Sub
End Class
