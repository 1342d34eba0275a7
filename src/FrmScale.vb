''' <summary>
''' Applies percentage scales to the selected object on the current page. On confirm, it clamps each
''' percentage to the maximum shown in its label and to a floor that keeps at least 20 pixels. It
''' then stores the scaled bounds in the Obj arrays, shifts them back inside the edit canvas, copies
''' them to the selection variables and hides. Clicking the lock image toggles the locked state and
''' records the current percentages. Activation docks the dialog beside the edit dialog.
''' </summary>
Public Class FrmScale

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim ScaleLX As Integer = Val(EdfScaleX.Text)
        Dim ScaleLY As Integer = Val(EdfScaleY.Text)
        If ScaleLX > Val(SttScaleX.Text) Then
            ScaleLX = Val(SttScaleX.Text)
            EdfScaleX.Text = SttScaleX.Text
        End If

        ' Runs after the maximum clamp, so the floor wins when they conflict; e.g. CharWidth 50
        ' and 30% gives 15 pixels, so the scale becomes 2000/50 = 40.
        If ScaleLX * CharWidth / 100 < 20 Then
            ScaleLX = 2000 / CharWidth
            EdfScaleX.Text = Str(ScaleLX)
        End If

        If ScaleLY > Val(SttScaleY.Text) Then
            ScaleLY = Val(SttScaleY.Text)
            EdfScaleY.Text = SttScaleY.Text
        End If

        If ScaleLY * CharHeight / 100 < 20 Then
            ScaleLY = 2000 / CharHeight
            EdfScaleY.Text = Str(ScaleLY)
        End If

        Dim WSel As Integer = ScaleLX * CharWidth / 100
        Dim HSel As Integer = ScaleLY * CharHeight / 100

        ObjX0(SelPage - 1, ObjPtr) = X0Sel
        ObjY0(SelPage - 1, ObjPtr) = Y0Sel

        ObjX1(SelPage - 1, ObjPtr) = X0Sel + WSel + 1
        ObjY1(SelPage - 1, ObjPtr) = Y0Sel + HSel + 1

        ' Shifts both edges by the overflow so the width is kept; e.g. width 400, X0Sel 350, WSel
        ' 100 moves X0 to 299 and X1 to 400.
        If X0Sel + WSel > DlgEdit.CanE.Width - 1 Then
            ObjX0(SelPage - 1, ObjPtr) = ObjX0(SelPage - 1, ObjPtr) - (X0Sel + WSel - DlgEdit.CanE.Width + 1)
            ObjX1(SelPage - 1, ObjPtr) = ObjX1(SelPage - 1, ObjPtr) - (X0Sel + WSel - DlgEdit.CanE.Width + 1)
        End If

        ' The usable bottom edge is reduced by HFht.
        If Y0Sel + HSel > DlgEdit.CanE.Height - HFht - 1 Then
            ObjY0(SelPage - 1, ObjPtr) = ObjY0(SelPage - 1, ObjPtr) - (Y0Sel + HSel - DlgEdit.CanE.Height + HFht + 1)
            ObjY1(SelPage - 1, ObjPtr) = ObjY1(SelPage - 1, ObjPtr) - (Y0Sel + HSel - DlgEdit.CanE.Height + HFht + 1)
        End If

        ' Keeps the selection variables equal to the stored, shifted bounds.
        X0Sel = ObjX0(SelPage - 1, ObjPtr)
        Y0Sel = ObjY0(SelPage - 1, ObjPtr)

        X1Sel = ObjX1(SelPage - 1, ObjPtr)
        Y1Sel = ObjY1(SelPage - 1, ObjPtr)

        Me.Hide()
    End Sub

    Private Sub Canvas2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Canvas2.Click
        LockedPaste = Not LockedPaste
        If LockedPaste Then
            Canvas2.Image = DataForm.imgLocked.Image
            LockedX = Val(EdfScaleX.Text)
            LockedY = Val(EdfScaleY.Text)
            SttLockedX.Text = EdfScaleX.Text & "%"
            SttLockedY.Text = EdfScaleY.Text & "%"
        Else
            Canvas2.Image = DataForm.imgUnlocked.Image
            SttLockedX.Text = ""
            SttLockedY.Text = ""
        End If
    End Sub

    Private Sub FrmScale_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub FrmScale_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Integer division puts the dialog a third of the way down the edit dialog.
        DlgScale.Top = DlgEdit.Top + DlgEdit.Height \ 3
        DlgScale.Left = DlgEdit.Left + DlgEdit.Width + 15
        DlgScale.Text = nthfield(LangRef(41), Sprooch + 1)
        DlgScale.GrB1.Text = nthfield(LangRef(8), Sprooch + 1) + ":"
    End Sub
End Class
