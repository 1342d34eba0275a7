Public Class FrmIlink
    Inherits System.Windows.Forms.Form

    Private Sub FrmIlink_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Me.Text = nthfield(LangRef(134), Sprooch + 1)
    End Sub

    ' The slot ObjPtr of the page being edited becomes a link (type 11) holding the address. An
    ' empty address leaves the slot as it was, so a new link that gets none stays free.
    Private Sub Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ok.Click
        If EdfLink.Text <> "" Then
            ObjDt(SelPage - 1, ObjPtr) = EdfLink.Text
            ObjIs(SelPage - 1, ObjPtr) = 11
        End If
        Me.Hide()
    End Sub

    Private Sub PushCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PushCancel.Click
        Me.Hide()
    End Sub
End Class
