' Lets the user warp the current bitmap by dragging the corners of an outline, or in one mode a
' center point, over a scaled preview, then applies the warp to the full-size image. CalcNewPict
' fits pOrigin into CanPrev, stores the scale in gFact and resets the handles. The mouse handlers
' move handles in CanPrev pixels and draw the outline into BckBit, which CanPrev_Paint and
' Timer1_Tick put on screen. PubRedraw_Click maps the handles back to image pixels, resamples
' pOrigin row by row and then column by column, saves the result under the current page and object
' number and pushes it onto a file-based undo stack. DoUndo and DoRedo reload numbered UndoBitmap
' files into pOrigin and rebuild the preview.
Option Strict Off
Option Explicit On 
Imports System.Drawing.Bitmap
Public Class FrmDeform
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Full-size working image; each deform, undo or redo replaces it with a new bitmap.
    ''' </summary>
    Public pOrigin As Bitmap
    ''' <summary>
    ''' Back buffer the size of CanPrev holding the scaled image and, during a drag, the outline.
    ''' </summary>
    Public BckBit As Bitmap
    ''' <summary>
    ''' Current undo slot; UndoBitmap followed by the slot number, under ItemsPath, holds that
    ''' slot's picture.
    ''' </summary>
    Public RedoUndoI As Integer
    ''' <summary>
    ''' Highest slot written; slots above RedoUndoI are the steps redo can return to.
    ''' </summary>
    Public RedoUndoIcount As Integer
    ''' <summary>
    ''' Image pixels per preview pixel, never below 1.
    ''' </summary>
    Public gFact As Single
    ''' <summary>
    ''' Handle positions in CanPrev pixels: 1 top-left, 2 top-right, 3 bottom-right, 4 bottom-left,
    ''' 5 the center point; outlines are drawn in the order 1, 2, 3, 4.
    ''' </summary>
    Dim xs1, ys1, xs2, ys2, xs4, ys4, xs3, ys3, xs5, ys5 As Integer
    ''' <summary>
    ''' Bounds of the scaled image inside CanPrev, plus DoIt, the code of the handle being dragged,
    ''' 0 when none.
    ''' </summary>
    Dim xmin, xmax, ymin, ymax, DoIt As Integer
    ''' <summary>
    ''' Flips on each timer tick to swap the outline colors.
    ''' </summary>
    Dim OldTimerMode As Boolean

    ''' <summary>
    ''' Disposes both bitmaps and hides the form rather than closing it; pOrigin must be given a new
    ''' bitmap before the form is shown again, because activation calls CalcNewPict, which reads it.
    ''' </summary>
    Private Sub Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ok.Click
        pOrigin.Dispose()
        BckBit.Dispose()
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Centers the form on the primary screen; integer division keeps the coordinates whole.
    ''' </summary>
    Private Sub FrmDeform_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Left = (Screen.PrimaryScreen.Bounds.Width - Width) \ 2
        Top = (Screen.PrimaryScreen.Bounds.Height - Height) \ 2

    End Sub

    ''' <summary>
    ''' Steps forward one slot when RedoUndoI is below RedoUndoIcount, loads that snapshot into
    ''' pOrigin, overwrites the object's PMB file with it and rebuilds the preview, which also
    ''' resets the handles. The buttons are re-evaluated even when nothing moved.
    ''' </summary>
    Private Sub DoRedo()
        Dim tBit As Bitmap
        Dim gr As Graphics
        If RedoUndoI + 1 < Me.RedoUndoIcount + 1 Then
            Me.RedoUndoI = Me.RedoUndoI + 1
            ' Str puts a leading space before a non-negative number and LTrim removes it, so slot
            ' 3 names UndoBitmap3.bmp.
            tBit = Bitmap.FromFile(ItemsPath + "UndoBitmap" + LTrim(Str(Me.RedoUndoI)) + ".bmp")
            If Not pOrigin Is Nothing Then pOrigin.Dispose()
            ' The loaded image is copied into a fresh bitmap and then disposed, because an Image
            ' opened with FromFile keeps its file locked until disposed; the copy leaves the undo
            ' file free to be read or overwritten later.
            pOrigin = New Bitmap(tBit.Width, tBit.Height)
            gr = Graphics.FromImage(pOrigin)
            gr.DrawImage(tBit, New Point(0, 0))
            gr.Dispose()
            ' The object's picture file is numbered 100 per page plus ObjPtr: page 2, object 5
            ' gives PMB105.bmp.
            tBit.Save(ItemsPath + "PMB" + LTrim(Str(100 * (SelPage - 1) + ObjPtr)) + ".bmp")
            tBit.Dispose()
            ReCenter(SelPage - 1, ObjPtr, pOrigin.Width, pOrigin.Height)
            CalcNewPict()
        End If
        SetStatusRedoUndo()
    End Sub

    ''' <summary>
    ''' Same steps as DoRedo, one slot back. Slot 0 can be loaded, but SetUndo only writes slots
    ''' from 1 up, so UndoBitmap0.bmp must already hold the starting picture.
    ''' </summary>
    Private Sub DoUndo()
        Dim tBit As Bitmap
        Dim gr As Graphics
        If RedoUndoI - 1 >= 0 Then
            Me.RedoUndoI = Me.RedoUndoI - 1
            tBit = Bitmap.FromFile(ItemsPath + "UndoBitmap" + LTrim(Str(Me.RedoUndoI)) + ".bmp")
            If Not pOrigin Is Nothing Then pOrigin.Dispose()
            pOrigin = New Bitmap(tBit.Width, tBit.Height)
            gr = Graphics.FromImage(pOrigin)
            gr.DrawImage(tBit, New Point(0, 0))
            gr.Dispose()
            tBit.Save(ItemsPath + "PMB" + LTrim(Str(100 * (SelPage - 1) + ObjPtr)) + ".bmp", System.Drawing.Imaging.ImageFormat.Bmp)
            tBit.Dispose()
            ReCenter(SelPage - 1, ObjPtr, pOrigin.Width, pOrigin.Height)
            CalcNewPict()
        End If
        SetStatusRedoUndo()
    End Sub

    ''' <summary>
    ''' Rebuilds BckBit at CanPrev's size with pOrigin shrunk to fit inside a 4-pixel margin on each
    ''' side, never enlarged, and resets the five handles to the image's corners and center.
    ''' </summary>
    Private Sub CalcNewPict()
        Dim i, j As Integer
        Dim gr As Graphics
        Dim VFact, HFact As Single
        If Not BckBit Is Nothing Then BckBit.Dispose()
        BckBit = New Bitmap(CanPrev.Width, CanPrev.Height)
        ' Example: an 800x300 image on a 408x308 canvas gives HFact 800/400 = 2 and VFact 300/300
        ' = 1; the larger wins, so i = 400 and j = 150. The clamps to 1 keep a small image at its
        ' own size.
        HFact = pOrigin.Width / (CanPrev.Width - 8)
        VFact = pOrigin.Height / (CanPrev.Height - 8)
        If HFact < 1 Then HFact = 1
        If VFact < 1 Then VFact = 1
        If HFact > VFact Then
            gFact = HFact
            i = pOrigin.Width / HFact
            j = pOrigin.Height / HFact
        Else
            gFact = VFact
            i = pOrigin.Width / VFact
            j = pOrigin.Height / VFact
        End If
        ' Continuing the example, xmin = (408-400)/2-1 = 3, xmax = 403, ymin = 79, ymax = 229; the
        ' image is drawn one pixel wider and taller than i by j so that it reaches xmax and ymax.
        xmin = (CanPrev.Width - i) / 2 - 1
        xmax = xmin + i
        ymin = (CanPrev.Height - j) / 2
        ymax = ymin + j
        gr = Graphics.FromImage(BckBit)
        gr.DrawImage(pOrigin, New Rectangle(xmin, ymin, i + 1, j + 1), New Rectangle(0, 0, pOrigin.Width, pOrigin.Height), GraphicsUnit.Pixel)
        gr.Dispose()
        ' Every handle restarts on the displayed image's bounds, so an unapplied drag is dropped
        ' each time the preview is rebuilt, including on every activation of the form.
        xs1 = xmin
        ys1 = ymin
        xs2 = xmax
        ys2 = ymin
        xs4 = xmin
        ys4 = ymax
        xs3 = xmax
        ys3 = ymax
        xs5 = xmin + (xmax - xmin) \ 2
        ys5 = ymin + (ymax - ymin) \ 2
        CanPrev.Refresh()
    End Sub

    Public Sub SetStatusRedoUndo()
        PubUndo.Enabled = Undovalue()
        PubRedo.Enabled = Redovalue()
    End Sub

    ''' <summary>
    ''' Records pOrigin as a new snapshot one past the current slot; basing the count on RedoUndoI
    ''' drops any redo slots beyond it. Example: count 3 and slot 1 after two undos; a new edit sets
    ''' both to 2, writes UndoBitmap2.bmp and disables redo.
    ''' </summary>
    Private Sub SetUndo()
        Dim tBit As Bitmap
        Dim gr As Graphics
        Me.RedoUndoIcount = Me.RedoUndoI
        Me.RedoUndoIcount = Me.RedoUndoIcount + 1
        Me.RedoUndoI = Me.RedoUndoIcount
        tBit = New Bitmap(pOrigin.Width, pOrigin.Height)
        gr = Graphics.FromImage(tBit)
        gr.DrawImage(pOrigin, New Point(0, 0))
        tBit.Save(ItemsPath + "UndoBitmap" + LTrim(Str(Me.RedoUndoIcount)) + ".bmp")
        tBit.Dispose()
        SetStatusRedoUndo()
    End Sub

    ''' <summary>
    ''' Redo is offered while the current slot is below the newest one written.
    ''' </summary>
    Private Function Redovalue() As Boolean
        If Me.RedoUndoIcount > 0 And Me.RedoUndoI < Me.RedoUndoIcount Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Undo is offered from slot 1 up to the count; reaching slot 0 disables it.
    ''' </summary>
    Private Function Undovalue() As Boolean
        If Me.RedoUndoI > 0 And Me.RedoUndoI < Me.RedoUndoIcount + 1 Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Sub PubUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PubUndo.Click
        DoUndo()
    End Sub

    Private Sub PubRedo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PubRedo.Click
        DoRedo()
    End Sub

    Private Sub FrmDeform_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        CalcNewPict()
    End Sub

    ''' <summary>
    ''' Shared by all six mode buttons. Redraws the image over the old outline, and for RobMode4 and
    ''' RobMode5, which work on an axis-aligned box, squares the shape off from handles 1 and 3 and
    ''' recenters handle 5.
    ''' </summary>
    Private Sub RobMode0_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles RobMode1.MouseUp, RobMode5.MouseUp, RobMode4.MouseUp, RobMode3.MouseUp, RobMode2.MouseUp, RobMode0.MouseUp
        Dim gr As Graphics
        gr = Graphics.FromImage(BckBit)
        gr.DrawImage(pOrigin, New Rectangle(xmin, ymin, xmax - xmin + 1, ymax - ymin + 1), New Rectangle(0, 0, pOrigin.Width, pOrigin.Height), GraphicsUnit.Pixel)
        If RobMode4.Checked Or RobMode5.Checked Then
            xs2 = xs3
            ys2 = ys1
            ys4 = ys3
            xs4 = xs1
            ys5 = ys1 + (ys3 - ys1) \ 2
            xs5 = xs1 + (xs2 - xs1) \ 2
        End If
        CanPrev.Refresh()
    End Sub

    ''' <summary>
    ''' Picks the drag code from 5-pixel zones just inside each corner, the same places
    ''' CanPrev_Paint marks: 8 top-left, 6 top-right, 1 bottom-right, 7 bottom-left, then 2 for a
    ''' small box around handle 5. Corners are tested first, so they win where zones overlap; a
    ''' press elsewhere leaves DoIt unchanged, which is 0 after the last MouseUp. The center zone is
    ''' tested in every mode, though only RobMode5 shows or uses it.
    ''' </summary>
    Private Sub CanPrev_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CanPrev.MouseDown
        If e.X > xs3 - 5 And e.X < xs3 And e.Y > ys3 - 5 And e.Y < ys3 Then
            DoIt = 1
        ElseIf e.X > xs2 - 5 And e.X < xs2 And e.Y > ys2 And e.Y < ys2 + 5 Then
            DoIt = 6
        ElseIf e.X > xs4 And e.X < xs4 + 5 And e.Y > ys4 - 5 And e.Y < ys4 Then
            DoIt = 7
        ElseIf e.X > xs1 And e.X < xs1 + 5 And e.Y > ys1 And e.Y < ys1 + 5 Then
            DoIt = 8
        ElseIf e.X > xs5 - 3 And e.X < xs5 + 3 And e.Y > ys5 - 3 And e.Y < ys5 + 3 Then
            DoIt = 2
        End If
    End Sub

    ''' <summary>
    ''' With a drag active, moves the chosen handle, applies the mode's symmetry, draws the outline
    ''' into BckBit and copies BckBit straight onto CanPrev without a Paint, so the corner markers
    ''' stay hidden until MouseUp refreshes. With no drag it only updates the cursor.
    ''' </summary>
    Private Sub CanPrev_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CanPrev.MouseMove
        Dim MyGraphics As Graphics
        Dim ys As Integer
        MyGraphics = Graphics.FromImage(BckBit)
        ' The image is redrawn first so the previous outline is erased from BckBit.
        MyGraphics.DrawImage(pOrigin, New Rectangle(xmin, ymin, xmax - xmin + 1, ymax - ymin + 1), New Rectangle(0, 0, pOrigin.Width, pOrigin.Height), GraphicsUnit.Pixel)
        If DoIt <> 0 Then
            ' coin infèrieur droit 
            If DoIt = 1 Then
                ' Each bound tests the raw mouse position, so when several trip, the last
                ' assignment decides. Handle 3 is kept 6 pixels right of handles 1 and 4, 6 below
                ' handles 1 and 2, and 6 inside the image's right and bottom edges.
                xs3 = e.X
                ys3 = e.Y
                If e.X < xs1 + 6 Then xs3 = xs1 + 6
                If e.X < xs4 + 6 Then xs3 = xs4 + 6
                If e.X > xmax - 6 Then xs3 = xmax - 6
                If e.Y > ymax - 6 Then ys3 = ymax - 6
                If e.Y < ys1 + 6 Then ys3 = ys1 + 6
                If e.Y < ys2 + 6 Then ys3 = ys2 + 6
                ' RobMode2 mirrors across the image's horizontal midline: with ymin 79 and ymax
                ' 229, ys3 = 200 puts ys2 at 108.
                If RobMode2.Checked Then
                    xs2 = xs3
                    ys2 = ymin + ymax - ys3
                End If
                ' RobMode1 mirrors across the vertical midline: with xmin 3 and xmax 403, xs3 =
                ' 350 puts xs4 at 56.
                If RobMode1.Checked Then
                    ys4 = ys3
                    xs4 = xmin + xmax - xs3
                End If
                ' RobMode3 reflects the opposite corner through the image center.
                If RobMode3.Checked Then
                    xs1 = xmin + xmax - xs3
                    ys1 = ymin + ymax - ys3
                End If
                ' RobMode4 keeps the box axis-aligned by sharing x with the corner above and y
                ' with the corner beside it; RobMode5 does the same and moves handle 5 to the new
                ' box center.
                If RobMode4.Checked Then
                    xs2 = xs3
                    ys4 = ys3
                End If
                If RobMode5.Checked Then
                    xs2 = xs3
                    ys4 = ys3
                    xs5 = xs1 + (xs2 - xs1) / 2
                    ys5 = ys1 + (ys3 - ys1) / 2
                End If
            End If

            'coin superieur gauche 
            If DoIt = 8 Then
                ' The other three corners follow the same pattern with their own neighbors; toward
                ' the top and left the limit is xmin + 1 and ymin + 1 rather than 6 pixels in.
                xs1 = e.X
                ys1 = e.Y
                If e.X > xs2 - 6 Then xs1 = xs2 - 6
                If e.X > xs3 - 6 Then xs1 = xs3 - 6
                If e.X < xmin + 1 Then xs1 = xmin + 1
                If e.Y < ymin + 1 Then ys1 = ymin + 1
                If e.Y > ys3 - 6 Then ys1 = ys3 - 6
                If e.Y > ys4 - 6 Then ys1 = ys4 - 6
                If RobMode2.Checked Then
                    xs4 = xs1
                    ys4 = ymin + ymax - ys1
                End If
                If RobMode1.Checked Then
                    ys2 = ys1
                    xs2 = xmin + xmax - xs1
                End If
                If RobMode3.Checked Then
                    xs3 = xmin + xmax - xs1
                    ys3 = ymin + ymax - ys1
                End If
                If RobMode4.Checked Then
                    xs4 = xs1
                    ys2 = ys1
                End If
                If RobMode5.Checked Then
                    xs4 = xs1
                    ys2 = ys1
                    xs5 = xs1 + (xs2 - xs1) / 2
                    ys5 = ys1 + (ys3 - ys1) / 2
                End If
            End If

            ' coin inferieur gauche 
            If DoIt = 7 Then
                xs4 = e.X
                ys4 = e.Y
                If e.X > xs2 - 6 Then xs4 = xs2 - 6
                If e.X > xs3 - 6 Then xs4 = xs3 - 6
                If e.X < xmin + 1 Then xs4 = xmin + 1
                If e.Y > ymax - 6 Then ys4 = ymax - 6
                If e.Y < ys1 + 6 Then ys4 = ys1 + 6
                If e.Y < ys2 + 6 Then ys4 = ys2 + 6
                If RobMode2.Checked Then
                    xs1 = xs4
                    ys1 = ymin + ymax - ys4
                End If
                If RobMode1.Checked Then
                    ys3 = ys4
                    xs3 = xmin + xmax - xs4
                End If
                If RobMode3.Checked Then
                    xs2 = xmin + xmax - xs4
                    ys2 = ymin + ymax - ys4
                End If
                If RobMode4.Checked Then
                    xs1 = xs4
                    ys3 = ys4
                End If
                If RobMode5.Checked Then
                    xs1 = xs4
                    ys3 = ys4
                    xs5 = xs1 + (xs2 - xs1) / 2
                    ys5 = ys1 + (ys3 - ys1) / 2
                End If
            End If

            ' coin suprieur droit 
            If DoIt = 6 Then
                xs2 = e.X
                ys2 = e.Y
                If e.X < xs1 + 6 Then xs2 = xs1 + 6
                If e.X < xs4 + 6 Then xs2 = xs4 + 6
                If e.X > xmax - 6 Then xs2 = xmax - 6
                If e.Y < ymin + 1 Then ys2 = ymin + 1
                If e.Y > ys3 - 6 Then ys2 = ys3 - 6
                If e.Y > ys4 - 6 Then ys2 = ys4 - 6
                If RobMode2.Checked Then
                    xs3 = xs2
                    ys3 = ymin + ymax - ys2
                End If
                If RobMode1.Checked Then
                    ys1 = ys2
                    xs1 = xmin + xmax - xs2
                End If
                If RobMode3.Checked Then
                    xs4 = xmin + xmax - xs2
                    ys4 = ymin + ymax - ys2
                End If
                If RobMode4.Checked Then
                    xs3 = xs2
                    ys1 = ys2
                End If
                If RobMode5.Checked Then
                    xs3 = xs2
                    ys1 = ys2
                    xs5 = xs1 + (xs2 - xs1) / 2
                    ys5 = ys1 + (ys3 - ys1) / 2
                End If
            End If
            ' The center handle stays at least 2 pixels inside the box formed by handles 1, 2 and
            ' 3.
            If DoIt = 2 Then
                xs5 = e.X
                ys5 = e.Y
                If e.X < xs1 + 2 Then xs5 = xs1 + 2
                If e.X > xs2 - 2 Then xs5 = xs2 - 2
                If e.Y < ys1 + 2 Then ys5 = ys1 + 2
                If e.Y > ys3 - 2 Then ys5 = ys3 - 2
            End If
            ' A checkerboard hatch pen makes the outline alternate black and white along its
            ' length.
            Dim OutlineBrush As New System.Drawing.Drawing2D.HatchBrush(System.Drawing.Drawing2D.HatchStyle.LargeCheckerBoard, Color.White, Color.Black)
            Dim OutlinePen As New Pen(OutlineBrush)
            MyGraphics.DrawLine(OutlinePen, xs1, ys1, xs2, ys2)
            MyGraphics.DrawLine(OutlinePen, xs2, ys2, xs3, ys3)
            MyGraphics.DrawLine(OutlinePen, xs3, ys3, xs4, ys4)
            MyGraphics.DrawLine(OutlinePen, xs4, ys4, xs1, ys1)
            If RobMode4.Checked Then
                MyGraphics.DrawEllipse(OutlinePen, New Rectangle(xs1, ys1, xs2 - xs1, ys4 - ys1))
            End If
            If RobMode5.Checked Then
                ' In RobMode5 four spokes run from the midpoints of the box's sides to handle 5;
                ' ys is reused as the horizontal midpoint for the second pair.
                ys = ys1 + (ys3 - ys1) / 2
                MyGraphics.DrawLine(OutlinePen, xs1, ys, xs5, ys5)
                MyGraphics.DrawLine(OutlinePen, xs2, ys, xs5, ys5)
                ys = xs1 + (xs2 - xs1) / 2
                MyGraphics.DrawLine(OutlinePen, ys, ys1, xs5, ys5)
                MyGraphics.DrawLine(OutlinePen, ys, ys3, xs5, ys5)
            End If
            OutlinePen.Dispose()
            OutlineBrush.Dispose()
            MyGraphics.Dispose()
            MyGraphics = CanPrev.CreateGraphics
            MyGraphics.DrawImage(BckBit, 0, 0)
        End If
        MyGraphics.Dispose()
        ' The cursor falls back to the arrow and then takes the resize shape of whichever corner
        ' zone the pointer is in; the center zone gets no special cursor.
        CanPrev.Cursor = Cursors.Arrow
        If e.X > xs3 - 5 And e.X < xs3 And e.Y > ys3 - 5 And e.Y < ys3 Then CanPrev.Cursor = Cursors.SizeNWSE
        'coin inferieur droit
        If e.X > xs4 And e.X < xs4 + 5 And e.Y > ys4 - 5 And e.Y < ys4 Then CanPrev.Cursor = Cursors.SizeNESW
        ' coin suprieur droit 
        If e.X > xs2 - 5 And e.X < xs2 And e.Y > ys2 And e.Y < ys2 + 5 Then CanPrev.Cursor = Cursors.SizeNESW
        ' coin superieur gauche 
        If e.X > xs1 And e.X < xs1 + 5 And e.Y > ys1 And e.Y < ys1 + 5 Then CanPrev.Cursor = Cursors.SizeNWSE
    End Sub

    Private Sub CanPrev_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CanPrev.Click
    End Sub

    ''' <summary>
    ''' Applies the outline to the full-size image in two passes over black guide lines drawn on a
    ''' white mask, Tpict. Pass 1 finds where the guides cross each row and stretches the source row
    ''' between them; pass 2 does the same per column on the pass-1 result. The result replaces
    ''' pOrigin, is saved as the object's picture and pushed onto the undo stack. RobMode1 to
    ''' RobMode3 only constrain dragging, so here they share the plain quadrilateral path with
    ''' RobMode0.
    ''' </summary>
    Private Sub PubRedraw_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PubRedraw.Click
        Dim gr As Graphics
        Dim Tpicture As Bitmap
        Dim Tpict As Bitmap
        Dim Col As Color
        Dim PtLeft, PtRight, PxW As Integer
        Dim PtTop, PtBottom As Integer
        Dim Px1, Px2, Px3, Px4, Px5, PyW, Py1, Py2, Py3, Py4, Py5 As Integer
        Dim j, k As Integer
        Cursor.Current = Cursors.WaitCursor
        PxW = pOrigin.Width()
        PyW = pOrigin.Height
        ' Handles go from preview to image pixels by subtracting the image origin and scaling by
        ' gFact: with xmin 3 and gFact 2, xs2 = 403 gives 800, equal to an 800-pixel width, hence
        ' the pull back to the last pixel for the right and bottom handles.
        Px1 = (xs1 - xmin) * gFact
        Py1 = (ys1 - ymin) * gFact
        Px2 = (xs2 - xmin) * gFact
        Py2 = (ys2 - ymin) * gFact
        Px3 = (xs3 - xmin) * gFact
        Py3 = (ys3 - ymin) * gFact
        Px4 = (xs4 - xmin) * gFact
        Py4 = (ys4 - ymin) * gFact
        Px5 = (xs5 - xmin) * gFact
        Py5 = (ys5 - ymin) * gFact
        If Px2 >= PxW Then Px2 = PxW - 1
        If Px3 >= PxW Then Px3 = PxW - 1
        If Py3 >= PyW Then Py3 = PyW - 1
        If Py4 >= PyW Then Py4 = PyW - 1
        Tpict = New Bitmap(PxW, PyW)
        gr = Graphics.FromImage(Tpict)
        gr.Clear(Color.White)
        ' Pass-1 guides: two full-height verticals for RobMode4, the upper and lower spokes to
        ' handle 5 for RobMode5, otherwise the left edge 1 to 4 and the right edge 2 to 3, each
        ' spanning the top row to the bottom row.
        If RobMode4.Checked Then
            gr.DrawLine(New Pen(Color.Black), Px1, 0, Px1, Tpict.Height - 1)
            gr.DrawLine(New Pen(Color.Black), Px2, 0, Px2, Tpict.Height - 1)
        ElseIf RobMode5.Checked Then
            gr.DrawLine(New Pen(Color.Black), Px1 + (Px2 - Px1) \ 2, Py1, Px5, Py1 + (Py3 - Py1) \ 2)
            gr.DrawLine(New Pen(Color.Black), Px1 + (Px2 - Px1) \ 2, Py3, Px5, Py1 + (Py3 - Py1) \ 2)
        Else
            gr.DrawLine(New Pen(Color.Black), Px1, 0, Px4, Tpict.Height - 1)
            gr.DrawLine(New Pen(Color.Black), Px2, 0, Px3, Tpict.Height - 1)
        End If
        gr.Dispose()
        Tpicture = New Bitmap(PxW, PyW)
        gr = Graphics.FromImage(Tpicture)
        gr.Clear(Color.White)

        If RobMode5.Checked Then
            gr.DrawImage(pOrigin, 0, 0)
            ' RobMode5 starts from an unchanged copy and touches only rows Py1 to Py3. The first
            ' black pixel from Px1 is where the spoke crosses the row; the row's left half is
            ' stretched up to it and its right half from it to Px2. Example: box 0 to 400 with
            ' handle 5 at x 300 on the middle row, so source 0 to 200 fills 0 to 300 and 200 to
            ' 400 fills 300 to 400.
            For j = Py1 To Py3
                For k = Px1 To Px2
                    Col = Tpict.GetPixel(k, j)
                    If Col.ToArgb = Color.Black.ToArgb Then
                        PtLeft = k
                        ' Setting the loop variable past its end stops the scan at the first hit.
                        k = Tpict.Width
                    End If
                Next
                gr.DrawImage(pOrigin, _
                             New Rectangle(Px1, j, PtLeft - Px1, 1), _
                             New Rectangle(Px1, j, (Px2 - Px1) \ 2, 1), _
                             GraphicsUnit.Pixel)
                gr.DrawImage(pOrigin, _
                             New Rectangle(PtLeft, j, Px2 - PtLeft, 1), _
                             New Rectangle(Px1 + (Px2 - Px1) \ 2, j, (Px2 - Px1) \ 2, 1), _
                             GraphicsUnit.Pixel)
            Next
        Else
            ' Every row is scanned from the left for the left guide and from the right for the
            ' right guide, and the whole source row is scaled into that span. Example: a left
            ' guide from x 0 at the top to x 100 at row 299 crosses row 150 near x 50, so that row
            ' starts there.
            For j = 0 To Tpict.Height - 1
                For k = 0 To Tpict.Width - 1
                    Col = Tpict.GetPixel(k, j)
                    If Col.ToArgb = Color.Black.ToArgb Then
                        PtLeft = k
                        k = Tpict.Width
                    End If
                Next
                For k = Tpict.Width - 1 To 0 Step -1
                    Col = Tpict.GetPixel(k, j)
                    If Col.ToArgb = Color.Black.ToArgb Then
                        PtRight = k
                        k = 0
                    End If
                Next
                ' Pixels outside the span keep the white from Clear.
                gr.DrawImage(pOrigin, New Rectangle(PtLeft, j, PtRight - PtLeft + 1, 1), New Rectangle(0, j, PxW, 1), GraphicsUnit.Pixel)
            Next
        End If
        gr.Dispose()
        ' pOrigin becomes the pass-1 result so pass 2 reads from it.
        pOrigin.Dispose()
        pOrigin = New Bitmap(PxW, PyW)
        gr = Graphics.FromImage(pOrigin)
        gr.DrawImage(Tpicture, 0, 0)
        gr.Dispose()
        Tpicture.Dispose()
        Tpict.Dispose()
        Tpict = New Bitmap(PxW, PyW)
        gr = Graphics.FromImage(Tpict)
        gr.Clear(Color.White)
        ' Pass-2 guides: a filled ellipse in the box for RobMode4, whose top and bottom in each
        ' column bound the stretch; the left and right spokes to handle 5 for RobMode5; otherwise
        ' a top line through 1 to 2 and a bottom line through 4 to 3, each extended flat to the
        ' image's side edges.
        If RobMode4.Checked Then
            gr.FillEllipse(New SolidBrush(Color.Black), New Rectangle(Px1, Py1, Px2 - Px1, Py4 - Py1))
        ElseIf RobMode5.Checked Then
            gr.DrawLine(New Pen(Color.Black), Px1, Py1 + (Py3 - Py1) \ 2, Px5, Py5)
            gr.DrawLine(New Pen(Color.Black), Px2, Py1 + (Py3 - Py1) \ 2, Px5, Py5)
        Else
            gr.DrawLine(New Pen(Color.Black), 0, Py1, Px1, Py1)
            gr.DrawLine(New Pen(Color.Black), Px1, Py1, Px2, Py2)
            gr.DrawLine(New Pen(Color.Black), Px2, Py2, Tpict.Width - 1, Py2)
            gr.DrawLine(New Pen(Color.Black), 0, Py4, Px4, Py4)
            gr.DrawLine(New Pen(Color.Black), Px4, Py4, Px3, Py3)
            gr.DrawLine(New Pen(Color.Black), Px3, Py3, Tpict.Width - 1, Py3)
        End If
        gr.Dispose()
        Tpicture = New Bitmap(PxW, PyW)
        gr = Graphics.FromImage(Tpicture)
        gr.Clear(Color.White)

        ' Column form of the RobMode5 pass: the upper half of each box column is stretched from
        ' Py1 to where the spoke crosses it and the lower half from there to Py3, moving the box
        ' center toward handle 5.
        If RobMode5.Checked Then
            gr.DrawImage(pOrigin, 0, 0)
            For j = Px1 To Px2
                For k = Py1 To Py3
                    Col = Tpict.GetPixel(j, k)
                    If Col.ToArgb = Color.Black.ToArgb Then
                        PtTop = k
                        k = Tpict.Height
                    End If
                Next
                gr.DrawImage(pOrigin, _
                             New Rectangle(j, Py1, 1, PtTop - Py1), _
                             New Rectangle(j, Py1, 1, (Py3 - Py1) \ 2), _
                             GraphicsUnit.Pixel)
                gr.DrawImage(pOrigin, _
                             New Rectangle(j, PtTop, 1, Py3 - PtTop), _
                             New Rectangle(j, Py1 + (Py3 - Py1) \ 2, 1, (Py3 - Py1) \ 2), _
                             GraphicsUnit.Pixel)
            Next
        Else
            ' Each column is scanned top-down and bottom-up, and the whole source column is scaled
            ' between the two guide hits.
            For j = 0 To Tpict.Width - 1
                For k = 0 To Tpict.Height - 1
                    Col = Tpict.GetPixel(j, k)
                    If Col.ToArgb = Color.Black.ToArgb Then
                        PtTop = k
                        k = Tpict.Height
                    End If
                Next
                For k = Tpict.Height - 1 To 0 Step -1
                    Col = Tpict.GetPixel(j, k)
                    If Col.ToArgb = Color.Black.ToArgb Then
                        PtBottom = k
                        k = 0
                    End If
                Next
                gr.DrawImage(pOrigin, _
                             New Rectangle(j, PtTop, 1, PtBottom - PtTop + 1), _
                             New Rectangle(j, 0, 1, PyW), _
                             GraphicsUnit.Pixel)
            Next
        End If

        gr.Dispose()
        Tpict.Dispose()
        pOrigin.Dispose()
        pOrigin = New Bitmap(PxW, PyW)
        gr = Graphics.FromImage(pOrigin)
        gr.DrawImage(Tpicture, 0, 0)
        gr.Dispose()
        ' Stored under the same PMB number DoUndo and DoRedo write, with Suffix for that page and
        ' object set to .bmp.
        Tpicture.Save(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)) & ".bmp")
        Suffix(SelPage - 1, ObjPtr) = ".bmp"
        Tpicture.Dispose()
        Cursor.Current = Cursors.Default
        ' SetUndo snapshots the new pOrigin; CalcNewPict then resets the handles to the new
        ' image's bounds.
        SetUndo()
        CalcNewPict()
    End Sub

    ''' <summary>
    ''' Redraws the outline straight onto CanPrev with the checkerboard colors swapped on each tick,
    ''' so the outline appears to crawl; the next Paint replaces it with BckBit's contents.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim c1 As Color = Color.Black
        Dim c2 As Color = Color.White
        OldTimerMode = Not OldTimerMode
        If OldTimerMode = True Then
            c1 = Color.Black
            c2 = Color.White
        Else
            c1 = Color.White
            c2 = Color.Black
        End If
        Dim GCP As Graphics
        Dim MyBrush As New System.Drawing.Drawing2D.HatchBrush(System.Drawing.Drawing2D.HatchStyle.LargeCheckerBoard, c1, c2)
        Dim MyPen As New Pen(MyBrush)
        GCP = CanPrev.CreateGraphics
        GCP.DrawLine(MyPen, xs1, ys1, xs2, ys2)
        GCP.DrawLine(MyPen, xs2, ys2, xs3, ys3)
        GCP.DrawLine(MyPen, xs3, ys3, xs4, ys4)
        GCP.DrawLine(MyPen, xs4, ys4, xs1, ys1)
        If RobMode4.Checked = True Then GCP.DrawEllipse(MyPen, New Rectangle(xs1, ys1, xs2 - xs1, ys4 - ys1))
        If RobMode5.Checked Then
            GCP.DrawLine(MyPen, xs1, ys1 + (ys3 - ys1) \ 2, xs5, ys5)
            GCP.DrawLine(MyPen, xs2, ys1 + (ys3 - ys1) \ 2, xs5, ys5)
            GCP.DrawLine(MyPen, xs1 + (xs2 - xs1) \ 2, ys1, xs5, ys5)
            GCP.DrawLine(MyPen, xs1 + (xs2 - xs1) \ 2, ys3, xs5, ys5)
            GCP.DrawRectangle(New Pen(Color.Black), New Rectangle(xs5 - 2, ys5 - 2, 4, 4))
        End If
        MyPen.Dispose()
        MyBrush.Dispose()
        GCP.Dispose()
    End Sub

    ''' <summary>
    ''' Shows BckBit, then the outline and spokes, and last the corner markers: a 6-pixel white
    ''' square with a 5-pixel black one inside each corner, in the same zones CanPrev_MouseDown
    ''' tests.
    ''' </summary>
    Private Sub CanPrev_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles CanPrev.Paint
        Dim gc As Graphics
        Dim MyPen As Pen
        gc = e.Graphics
        gc.DrawImage(BckBit, 0, 0)
        gc.FillRectangle(New SolidBrush(Color.White), New Rectangle(xs1 + 1, ys1 + 1, 6, 6))
        gc.FillRectangle(New SolidBrush(Color.White), New Rectangle(xs2 - 6, ys2 + 1, 6, 6))
        gc.FillRectangle(New SolidBrush(Color.White), New Rectangle(xs4 + 1, ys4 - 6, 6, 6))
        gc.FillRectangle(New SolidBrush(Color.White), New Rectangle(xs3 - 6, ys3 - 6, 6, 6))
        MyPen = New Pen(New System.Drawing.Drawing2D.HatchBrush(System.Drawing.Drawing2D.HatchStyle.LargeCheckerBoard, Color.Black, Color.White))
        gc.DrawLine(MyPen, xs1, ys1, xs2, ys2)
        gc.DrawLine(MyPen, xs2, ys2, xs3, ys3)
        gc.DrawLine(MyPen, xs3, ys3, xs4, ys4)
        gc.DrawLine(MyPen, xs4, ys4, xs1, ys1)
        If RobMode4.Checked = True Then gc.DrawEllipse(MyPen, New Rectangle(xs1, ys1, xs2 - xs1, ys4 - ys1))
        If RobMode5.Checked Then
            gc.DrawRectangle(New Pen(Color.Black), New Rectangle(xs5 - 2, ys5 - 2, 4, 4))
            gc.DrawLine(MyPen, xs1, ys1 + (ys3 - ys1) \ 2, xs5, ys5)
            gc.DrawLine(MyPen, xs2, ys1 + (ys3 - ys1) \ 2, xs5, ys5)
            gc.DrawLine(MyPen, xs1 + (xs2 - xs1) \ 2, ys1, xs5, ys5)
            gc.DrawLine(MyPen, xs1 + (xs2 - xs1) \ 2, ys3, xs5, ys5)
        End If
        gc.FillRectangle(New SolidBrush(Color.Black), New Rectangle(xs1 + 1, ys1 + 1, 5, 5))
        gc.FillRectangle(New SolidBrush(Color.Black), New Rectangle(xs2 - 5, ys2 + 1, 5, 5))
        gc.FillRectangle(New SolidBrush(Color.Black), New Rectangle(xs4 + 1, ys4 - 5, 5, 5))
        gc.FillRectangle(New SolidBrush(Color.Black), New Rectangle(xs3 - 5, ys3 - 5, 5, 5))
    End Sub

    ''' <summary>
    ''' Ends any drag and repaints so the corner markers return.
    ''' </summary>
    Private Sub CanPrev_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CanPrev.MouseUp
        DoIt = 0
        CanPrev.Refresh()
    End Sub
End Class
