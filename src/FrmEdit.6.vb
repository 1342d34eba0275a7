' Runs the bitmap-editing dialog and the pointer feedback on the editor canvas. InitDlgBitmap
' copies an image into DlgBitmap, saves it as the first undo file and sizes the visible canvas and
' scrollbars to fit inside MainForm. It then resets the zoom, scroll and undo state, shows
' DlgBitmap and hides DlgEdit. ChangeMousePointer picks the cursor for CanE from the toolbar state
' and the shared selection bounds X0Sel, X1Sel, Y0Sel and Y1Sel. CanE_Paint redraws CanE from
' BackDrag.
Partial Public Class FrmEdit
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "
#End Region

    Public Sub SelectWindowAndHide()
    End Sub
    ''' <summary>
    ''' p is copied, saved and then disposed here, so the caller must not use it after this call.
    ''' </summary>
    Public Sub InitDlgBitmap(ByVal p As Image)
        Dim G As Graphics
        Dim ToMaxFrm As Int32

        DlgBitmap.Top = Me.Top

        DlgBitmap.Left = Me.Left
        ' The copy is needed because p is disposed further down, so the dialog keeps its own
        ' bitmap.
        DlgBitmap.BckBit = New Bitmap(p.Width, p.Height)
        DlgBitmap.BckBitBox.Image = DlgBitmap.BckBit

        G = Graphics.FromImage(DlgBitmap.BckBit)
        G.DrawImage(p, New PointF(0, 0))
        G.Dispose()
        ' This is undo slot 0, which matches RedoUndoI and RedoUndoIcount being reset to 0 below.
        p.Save(ItemsPath & "UndoBitmap0.bmp")

        ' Caps the canvas width so the canvas and the tools group fit in MainForm, with a 20-pixel
        ' margin. For example, width 1000, PanBitmap.Left 10 and GrpTools width 200 give 770, so a
        ' 900-wide image gets a 770-wide canvas and ScBH.Maximum 130.
        ToMaxFrm = MainForm.Width - DlgBitmap.PanBitmap.Left - DlgBitmap.GrpTools.Width - 20
        If p.Width > ToMaxFrm Then
            DlgBitmap.CanBit.Width = ToMaxFrm
        Else
            DlgBitmap.CanBit.Width = p.Width
        End If
        DlgBitmap.ScBH.Width = DlgBitmap.CanBit.Width
        DlgBitmap.ScBH.Value = 0
        ' If the image fits, Maximum is 0 and the bar cannot scroll.
        DlgBitmap.ScBH.Maximum = p.Width - DlgBitmap.CanBit.Width

        ' The same cap vertically, with 86 pixels left for the space below the panel.
        ToMaxFrm = MainForm.Height - DlgBitmap.PanBitmap.Top - 86
        If p.Height > ToMaxFrm Then
            DlgBitmap.CanBit.Height = ToMaxFrm
        Else
            DlgBitmap.CanBit.Height = p.Height
        End If
        ' The extra 17 pixels leave room for the scrollbars placed right of and below the canvas.
        DlgBitmap.PanBitmap.Width = DlgBitmap.CanBit.Width + 17
        DlgBitmap.PanBitmap.Height = DlgBitmap.CanBit.Height + 17
        DlgBitmap.ScBV.Height = DlgBitmap.CanBit.Height
        DlgBitmap.ScBV.Value = 0
        DlgBitmap.ScBV.Maximum = p.Height - DlgBitmap.CanBit.Height

        DlgBitmap.ScBH.Top = DlgBitmap.CanBit.Top + DlgBitmap.CanBit.Height
        DlgBitmap.ScBV.Left = DlgBitmap.CanBit.Left + DlgBitmap.CanBit.Width


        DlgBitmap.BitTop = 0
        DlgBitmap.BitLeft = 0

        p.Dispose()


        ' The drag and grid layers match the visible canvas, not the full image.
        DlgBitmap.BckDrag = New Bitmap(DlgBitmap.CanBit.Width, DlgBitmap.CanBit.Height)
        DlgBitmap.BckDragBox.Image = DlgBitmap.BckDrag

        DlgBitmap.BckGrid = New Bitmap(DlgBitmap.CanBit.Width, DlgBitmap.CanBit.Height)
        DlgBitmap.BckGridBox.Image = DlgBitmap.BckGrid

        DlgBitmap.Width = Me.Width
        DlgBitmap.GrpTools.Left = DlgBitmap.PanBitmap.Left + DlgBitmap.PanBitmap.Width + 7

        ' Starts at a 1:1 zoom with no offsets, and the zoomed area equals the canvas size.
        DlgBitmap.Fact = 1 : DlgBitmap.bxFact = 1 : DlgBitmap.byFact = 1
        DlgBitmap.cxFact = 0 : DlgBitmap.cyFact = 0

        DlgBitmap.wFact = DlgBitmap.CanBit.Width
        DlgBitmap.hFact = DlgBitmap.CanBit.Height
        DlgBitmap.ZoffX = 0 : DlgBitmap.ZoffY = 0

        ' Each caption takes field 1 + Sprooch of its LangRef entry.
        DlgBitmap.Text = nthfield(LangRef(120), 1 + Sprooch)
        DlgBitmap.BvBUndo.Text = nthfield(LangRef(12), 1 + Sprooch)

        DlgBitmap.BvBRedo.Text = nthfield(LangRef(108), 1 + Sprooch)


        DlgBitmap.Timer1.Enabled = True
        DlgBitmap.RedoUndoI = 0 : DlgBitmap.RedoUndoIcount = 0
        DlgBitmap.SetStatusRedoUndo()

        DlgBitmap.Width = Me.Width
        DlgBitmap.Height = Me.Height

        DlgBitmap.Show()
        DlgEdit.Hide()

    End Sub


    Public Sub ChangeMousePointer(ByVal x As Int32, ByVal y As Int32)

        Dim py As Int32
        ' y is shifted by CanTop to canvas coordinates, while x is used unchanged.
        py = y - CanTop

        If ToolBar1.Buttons(0).Pushed = True Or ToolBar1.Buttons(6).Pushed = True Or ToolBar1.Buttons(8).Pushed = True Or MultiSel > 1 Then 'pencil/handle
            CanE.Cursor = System.Windows.Forms.Cursors.Arrow
        Else
            CanE.Cursor = System.Windows.Forms.Cursors.Cross
        End If

        ' The strict inequalities exclude the selection border itself, and the resize checks below
        ' override this cursor near edges.
        If x > X0Sel And x < X1Sel And py > Y0Sel And py < Y1Sel Then
            CanE.Cursor = System.Windows.Forms.Cursors.SizeAll
        End If

        ' The handles are 5-pixel corner squares inside the selection and 5-pixel bands at the
        ' edge midpoints. For example, X0Sel 100 and X1Sel 200 put the middle band at x 149 to
        ' 152, and a resize cursor appears only when ObjIs is greater than 0.
        If MultiSel > 0 Then 'resize
            If x > X1Sel - 5 And x < X1Sel And py > Y1Sel - 5 And py < Y1Sel Then
                If ObjIs(SelPage - 1, ObjPtr) > 0 Then CanE.Cursor = System.Windows.Forms.Cursors.SizeNWSE
            End If
            If x > X1Sel - 5 And x < X1Sel And py > Y0Sel + (Y1Sel - Y0Sel) \ 2 - 2 And py < Y0Sel + (Y1Sel - Y0Sel) \ 2 + 3 Then
                If ObjIs(SelPage - 1, ObjPtr) > 0 Then CanE.Cursor = System.Windows.Forms.Cursors.SizeWE
            End If
            If x > X0Sel + (X1Sel - X0Sel) \ 2 - 2 And x < X0Sel + (X1Sel - X0Sel) \ 2 + 3 And py > Y1Sel - 5 And py < Y1Sel Then
                If ObjIs(SelPage - 1, ObjPtr) > 0 Then CanE.Cursor = System.Windows.Forms.Cursors.SizeNS
            End If
            If x > X0Sel And x < X0Sel + 5 And py > Y1Sel - 5 And py < Y1Sel Then
                If ObjIs(SelPage - 1, ObjPtr) > 0 Then CanE.Cursor = System.Windows.Forms.Cursors.SizeNESW
            End If

            If x > X1Sel - 5 And x < X1Sel And py > Y0Sel And py < Y0Sel + 5 Then
                If ObjIs(SelPage - 1, ObjPtr) > 0 Then CanE.Cursor = System.Windows.Forms.Cursors.SizeNESW
            End If
            If x > X0Sel And x < X0Sel + 5 And py > Y0Sel And py < Y0Sel + 5 Then
                If ObjIs(SelPage - 1, ObjPtr) > 0 Then CanE.Cursor = System.Windows.Forms.Cursors.SizeNWSE
            End If
            If x > X0Sel And x < X0Sel + 5 And py > Y0Sel + (Y1Sel - Y0Sel) \ 2 - 2 And py < Y0Sel + (Y1Sel - Y0Sel) \ 2 + 3 Then
                If ObjIs(SelPage - 1, ObjPtr) > 0 Then CanE.Cursor = System.Windows.Forms.Cursors.SizeWE
            End If
            If x > X0Sel + (X1Sel - X0Sel) \ 2 - 2 And x < X0Sel + (X1Sel - X0Sel) \ 2 + 3 And py > Y0Sel And py < Y0Sel + 5 Then
                If ObjIs(SelPage - 1, ObjPtr) > 0 Then CanE.Cursor = System.Windows.Forms.Cursors.SizeNS
            End If

        End If

    End Sub
    Private Sub CanE_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles CanE.Paint
        ' Drawn at the origin without scaling, so the canvas shows BackDrag's top-left part.
        e.Graphics.DrawImage(BackDrag, New Point(0, 0))
    End Sub


End Class
