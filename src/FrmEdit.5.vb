' Moves and resizes the current page's selection on the canvas CanE, and previews new vector
' shapes, while the left mouse button is held. PrepareMove renders every selected object into the
' GetPict bitmap and repaints the page body with those objects hidden. CanE_MouseMove then
' rebuilds BackDrag on each move by copying BackNT and drawing an overlay on it: GetPict for a
' move, a hatched frame for a resize, or a shape preview, chosen by What2Do and the vTB toolbar
' buttons. OldX and OldY hold the last drawn position, so a redraw happens only when it changes.
' The move branch relies on GetPict, Xtemp and Ytemp, which PrepareMove sets.
Option Strict Off
Option Explicit On 
Imports VB = Microsoft.VisualBasic
Imports MediaPlayer
Imports System.Drawing.Imaging
Partial Public Class FrmEdit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the drag image for a multi-object selection and does nothing while MultiSel is zero
    ''' or negative.
    ''' </summary>
    Public Sub PrepareMove()
        Dim SelAmount() As Integer
        ' SelAmount keeps a copy of the current page's 100 type codes, slots 0 to 99, so they can
        ' be restored after the hidden repaint.
        ReDim SelAmount(99)
        Dim ObjIGr As Bitmap
        Dim PGr As Graphics
        Dim i As Integer

        If MultiSel > 0 Then
            If GetPict IsNot Nothing Then GetPict.Dispose()
            ' The bitmap is one pixel larger than the selection span so both edge coordinates fit;
            ' e.g. X0Sel 40 and X1Sel 139 give a 100 pixel wide image, while Xtemp becomes 99.
            GetPict = New Bitmap(X1Sel - X0Sel + 1, Y1Sel - Y0Sel + 1)
            GetPictBox.Image = GetPict
            PGr = Graphics.FromImage(GetPict)
            Xtemp = X1Sel - X0Sel
            Ytemp = Y1Sel - Y0Sel

            ' Selected slots get type 0 only for the RepaintBody call, so the body is painted
            ' without them. The next loop puts every code back from SelAmount; without it the
            ' selected objects would lose their type and the drawing loop below would skip them.
            For i = 0 To 99
                SelAmount(i) = ObjIs(SelPage - 1, i)
                If SelObj(i) > 0 Then ObjIs(SelPage - 1, i) = 0
            Next
            RepaintBody()
            For i = 0 To 99
                ObjIs(SelPage - 1, i) = SelAmount(i)
            Next
            ' Each selected object is drawn at its page position minus the selection origin, so an
            ' object at X0Sel,Y0Sel lands at 0,0 in GetPict. Each code matches at most one of the
            ' Ifs below.
            For i = 0 To 99
                If SelObj(i) > 0 Then

                    x0 = ObjX0(SelPage - 1, i) : y0 = ObjY0(SelPage - 1, i)
                    x1 = ObjX1(SelPage - 1, i) : y1 = ObjY1(SelPage - 1, i)

                    If ObjIs(SelPage - 1, i) = 1 Then '----- Pict
                        ' The file name is built from the page index times 100 plus the slot; e.g.
                        ' page 2, slot 5 gives PMB105. LTrim removes the leading space that Str
                        ' puts before non-negative numbers. The picture is scaled to the object's
                        ' box.
                        ObjIGr = New Bitmap(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + i)) & Suffix(SelPage - 1, i))
                        PGr.DrawImage(ObjIGr, New Rectangle(x0 - X0Sel, y0 - Y0Sel, x1 - x0, y1 - y0))
                        ObjIGr.Dispose()
                    End If
                    If ObjIs(SelPage - 1, i) = 2 Then '---- Txt
                        ' Text objects use the same base name without a suffix, and DrawText lays
                        ' the text out inside the object's box.
                        DrawText(PGr, ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + i)), x0 - X0Sel, y0 - Y0Sel, x1 - x0, y1 - y0)
                    End If
                    If ObjIs(SelPage - 1, i) = 10 Then '---- Sound
                        ' Sound, link and movie objects are not scaled: a fixed icon sits at the
                        ' box's top-left, and the ObjDt text goes in a 150 by 200 area 20 pixels
                        ' below it.
                        PGr.DrawImage(DataForm.imgSound.Image, x0 - X0Sel, y0 - Y0Sel)
                        Using ItemFont As New System.Drawing.Font("Arial", 8, System.Drawing.FontStyle.Regular), ItemBrush As New System.Drawing.SolidBrush(System.Drawing.Color.Black)
                            PGr.DrawString(ObjDt(SelPage - 1, i), ItemFont, ItemBrush, New System.Drawing.RectangleF(x0 - X0Sel, y0 - Y0Sel + 20, 150, 200))
                        End Using
                    End If

                    If ObjIs(SelPage - 1, i) = 14 Then '----- Design
                        ' As the Teo window's tiles: without a picture, ImgTeo's image 2.
                        If FileDoesExist(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + i)) & "pict.bmp") Then
                            ' White pixels are made transparent before the picture is scaled into
                            ' the box.
                            ObjIGr = New Bitmap(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + i)) & "pict.bmp")
                        Else : ObjIGr = DataForm.ImgTeo.Images(2)
                        End If
                        ObjIGr.MakeTransparent(Color.White)
                        PGr.DrawImage(ObjIGr, x0 - X0Sel, y0 - Y0Sel, x1 - x0, y1 - y0)
                        ObjIGr.Dispose()
                    End If

                    If ObjIs(SelPage - 1, i) = 15 Then '---- TeoTeo
                        ' The text is inset by 2 pixels so it sits inside the drawn box.
                        DrawTeoBox(PGr, x0 - X0Sel, y0 - Y0Sel, x1 - x0, y1 - y0)
                        DrawText(PGr, ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + i)), x0 - X0Sel + 2, y0 - Y0Sel + 2, x1 - x0, y1 - y0)
                    End If
                    If ObjIs(SelPage - 1, i) = 11 Then '---- Link
                        PGr.DrawImage(DataForm.imgLink.Image, x0 - X0Sel, y0 - Y0Sel)
                        Using ItemFont As New System.Drawing.Font("Arial", 8, System.Drawing.FontStyle.Regular), ItemBrush As New System.Drawing.SolidBrush(System.Drawing.Color.Black)
                            PGr.DrawString(ObjDt(SelPage - 1, i), ItemFont, ItemBrush, New System.Drawing.RectangleF(x0 - X0Sel, y0 - Y0Sel + 20, 150, 200))
                        End Using
                    End If

                    If ObjIs(SelPage - 1, i) = 3 Then '------- Movie
                        PGr.DrawImage(DataForm.ImgMovie.Image, x0 - X0Sel, y0 - Y0Sel)
                        Using ItemFont As New System.Drawing.Font("Arial", 8, System.Drawing.FontStyle.Regular), ItemBrush As New System.Drawing.SolidBrush(System.Drawing.Color.Black)
                            PGr.DrawString(ObjDt(SelPage - 1, i), ItemFont, ItemBrush, New System.Drawing.RectangleF(x0 - X0Sel, y0 - Y0Sel + 20, 150, 200))
                        End Using
                    End If

                    ' Codes 4 to 8 share their drawing parameters, which GetGlobalVectParameters
                    ' reads from the object's ObjDt string before any of them is drawn. RecW and
                    ' RecH come from the stored coordinates.
                    If ObjIs(SelPage - 1, i) > 3 And ObjIs(SelPage - 1, i) < 9 Then '----- Vector_Objects (line,rectangle,ellipse)
                        Dim SubDataStr As String
                        Dim RecW, RecH As Integer
                        SubDataStr = ObjDt(SelPage - 1, i)
                        GetGlobalVectParameters(SubDataStr)

                        RecW = ObjX1(SelPage - 1, i) - ObjX0(SelPage - 1, i)
                        RecH = ObjY1(SelPage - 1, i) - ObjY0(SelPage - 1, i)
                        If ObjIs(SelPage - 1, i) = 4 Or ObjIs(SelPage - 1, i) = 8 Then ' line/ 4
                            If ObjIs(SelPage - 1, i) = 4 Then
                                DrawVectObject(PGr, x0 - X0Sel, y0 - Y0Sel, RecW, RecH, 4)
                            Else
                                ' Code 8 starts at the bottom edge of its box, while code 4 starts
                                ' at the top; e.g. a box spanning y 10 to 40 in GetPict gives
                                ' start y 40 for code 8.
                                DrawVectObject(PGr, x0 - X0Sel, y0 - Y0Sel + RecH, RecW, RecH, 8)
                            End If

                        End If

                        If ObjIs(SelPage - 1, i) = 5 Then '----- Rectangle
                            DrawVectObject(PGr, x0 - X0Sel, y0 - Y0Sel, RecW, RecH, 5)
                        End If

                        If ObjIs(SelPage - 1, i) = 6 Then '------ Ellipse
                            DrawVectObject(PGr, x0 - X0Sel, y0 - Y0Sel, RecW, RecH, 6)
                        End If
                        If ObjIs(SelPage - 1, i) = 7 Then '------ Arc
                            DrawVectObject(PGr, x0 - X0Sel, y0 - Y0Sel, RecW, RecH, 7)
                        End If
                    End If
                    ' For a polyline, GetGlobalPolyParameters reads the settings first.
                    ' MakePolyArray then builds the points fitted to the same box and offset that
                    ' DrawVectObject receives next.
                    If ObjIs(SelPage - 1, i) = 9 Then '----- Vector_Objects (Polyline)
                        Dim SubDataStr As String
                        Dim RecW, RecH As Integer
                        SubDataStr = ObjDt(SelPage - 1, i)
                        RecW = ObjX1(SelPage - 1, i) - ObjX0(SelPage - 1, i)
                        RecH = ObjY1(SelPage - 1, i) - ObjY0(SelPage - 1, i)
                        GetGlobalPolyParameters(SubDataStr)
                        MakePolyArray(SubDataStr, x0 - X0Sel, y0 - Y0Sel, RecW, RecH)
                        DrawVectObject(PGr, x0 - X0Sel, y0 - Y0Sel, RecW, RecH, 9)
                    End If

                    ' MText needs only its parameters from ObjDt before it is drawn into the
                    ' object's box.
                    If ObjIs(SelPage - 1, i) = 12 Then '----- MText_Object
                        Dim SubDataStr As String
                        SubDataStr = ObjDt(SelPage - 1, i)
                        GetGlobalMtextParameters(SubDataStr)
                        DrawVectObject(PGr, x0 - X0Sel, y0 - Y0Sel, x1 - x0, y1 - y0, 12)
                    End If

                End If
            Next
            ' Only the Graphics is released; GetPict stays as GetPictBox.Image and as the image
            ' the move branch draws.
            PGr.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' The body is painted first, so the selection marks end up on top of it.
    ''' </summary>
    Public Sub Repaint()
        RepaintBody()
        RepaintSelection()
    End Sub

    ''' <summary>
    ''' With no button held, only the pointer shape is updated. With the left button, Timer1 is
    ''' stopped, the drag flags are set, and What2Do selects the branch. Each redraw copies BackNT
    ''' into BackDrag, which erases the previous overlay, then draws the new overlay and refreshes
    ''' CanE.
    ''' </summary>
    Private Sub CanE_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles CanE.MouseMove
        Dim X As Integer = eventArgs.X
        Dim Y As Integer = eventArgs.Y
        Dim g As System.Drawing.Graphics
        Dim vpX, vpY As Integer
        Dim Wid, Hgt As Integer
        Dim FinY As Integer
        If eventArgs.Button = System.Windows.Forms.MouseButtons.None Then ChangeMousePointer(X, Y)
        If eventArgs.Button = System.Windows.Forms.MouseButtons.Left Then
            Timer1.Enabled = False : MouseIsMoved = True
            ' FinY is compared with downy, so downy is measured with CanTop already removed; any
            ' difference from the down point marks the gesture as a drag.
            FinY = Y - CanTop
            If X <> downx Or FinY <> downy Then WasDragged = 1
            ' And binds tighter than Or, so the test passes when either all horizontal checks or
            ' all vertical checks hold. Both sides are always evaluated, because And and Or do not
            ' short-circuit. A move happens only when OffsetX is positive.
            If X - OffsetX <> x1 And X - OffsetX > 0 And X - OffsetX + Xtemp < CanE.Width Or Y - OffsetY <> y1 And Y - OffsetY > HFht And Y - OffsetY + Ytemp < CanE.Height - HFht Then ' SelectMode
                If OffsetX > 0 Then ' Fin X / Fin Y 
                    ' The limits given to XYCalc keep the whole of GetPict inside the canvas and
                    ' outside the HFht bands at top and bottom; e.g. width 600 and Xtemp 99 give
                    ' x1 at most 500, so the image's right edge reaches 599.
                    x1 = XYCalc(X - OffsetX, 1, CanE.Width - Xtemp - 1)
                    y1 = XYCalc(Y - OffsetY, HFht + 1, CanE.Height - HFht - Ytemp - 1)
                    If x1 <> OldX Or y1 <> OldY Then
                        g = System.Drawing.Graphics.FromImage(BackDrag)
                        g.DrawImage(BackNT, New System.Drawing.Point(0, 0))
                        g.DrawImage(GetPict, New System.Drawing.Point(x1, y1))
                        g.Dispose()
                        CanE.Refresh()
                    End If
                    OldX = x1 : OldY = y1
                End If
            End If

            ' Mode 4 drags the bottom-right corner. It keeps x1 and y1 at least 9 pixels past x0
            ' and y0, and 3 pixels inside the canvas.
            If What2Do = 4 Then
                x1 = XYCalc(X, x0 + 9, CanE.Width - 3)
                y1 = XYCalc(Y, y0 + 9, CanE.Height - HFht - 3)
                ' Shift keeps the selection's proportions by deriving y1 from x1; e.g. X0Sel 0,
                ' X1Sel 200, Y0Sel 0, Y1Sel 100 and x1 150 give y1 = 75 + CanTop. If that passes
                ' the bottom limit, y1 is pinned there and x1 is recomputed from the same ratio.
                If System.Windows.Forms.Control.ModifierKeys = Keys.Shift Then
                    y1 = CInt(Y0Sel + CDbl((x1 - X0Sel) * (Y1Sel - Y0Sel)) / CDbl(X1Sel - X0Sel) + CanTop)
                    If y1 > CanE.Height - HFht - 1 Then y1 = CanE.Height - HFht - 1 : x1 = CInt(X0Sel + CDbl((y1 - Y0Sel) * (X1Sel - X0Sel)) / CDbl(Y1Sel - Y0Sel))
                End If
                If x1 <> OldX Or y1 <> OldY Then
                    g = System.Drawing.Graphics.FromImage(BackDrag)
                    g.DrawImage(BackNT, New System.Drawing.Point(0, 0))
                    DrawHatchFrame(g, New Rectangle(x0, y0, x1 - x0, y1 - y0))
                    g.Dispose()
                    CanE.Refresh()
                End If
                OldX = x1 : OldY = y1
            End If

            ' Mode 17 moves the left and bottom edges, keeping x0 at least 9 pixels left of x1.
            ' The frame stays anchored at X1Sel and Y0Sel, and Shift scales by the new width X1Sel
            ' - x0.
            If What2Do = 17 Then
                x0 = XYCalc(X, 1, x1 - 9)
                y1 = XYCalc(Y, y0 + 9, CanE.Height - HFht - 1)
                If System.Windows.Forms.Control.ModifierKeys = Keys.Shift Then
                    y1 = CInt(Y0Sel + CDbl((X1Sel - x0) * (Y1Sel - Y0Sel)) / CDbl(X1Sel - X0Sel) + CanTop)
                    If y1 > CanE.Height - HFht - 1 Then y1 = CanE.Height - HFht - 1 : x0 = CInt(X1Sel - CDbl((y1 - Y0Sel) * (X1Sel - X0Sel)) / CDbl(Y1Sel - Y0Sel))
                End If
                If x0 <> OldX Or y1 <> OldY Then
                    g = System.Drawing.Graphics.FromImage(BackDrag)
                    g.DrawImage(BackNT, New System.Drawing.Point(0, 0))
                    DrawHatchFrame(g, New Rectangle(x0, Y0Sel, X1Sel - x0, y1 - Y0Sel))
                    g.Dispose()
                    CanE.Refresh()
                End If
                OldX = x0 : OldY = y1
            End If

            ' Mode 18 moves the left and top edges, with the frame anchored at X1Sel and Y1Sel.
            ' Shift measures y0 upward from y1, and y0 is held at HFht + 1 or lower on the canvas.
            If What2Do = 18 Then
                x0 = XYCalc(X, 1, x1 - 9)
                y0 = XYCalc(Y, HFht + 1, y1 - 9)
                If System.Windows.Forms.Control.ModifierKeys = Keys.Shift Then
                    y0 = CInt(y1 - CDbl((X1Sel - x0) * (Y1Sel - Y0Sel)) / CDbl(X1Sel - X0Sel) + CanTop)
                    If y0 < HFht + 1 Then y0 = HFht + 1 : x0 = CInt(X1Sel - CDbl((Y1Sel - y0) * (X1Sel - X0Sel)) / CDbl(Y1Sel - Y0Sel))
                End If
                If x0 <> OldX Or y0 <> OldY Then
                    g = System.Drawing.Graphics.FromImage(BackDrag)
                    g.DrawImage(BackNT, New System.Drawing.Point(0, 0))
                    DrawHatchFrame(g, New Rectangle(x0, y0, X1Sel - x0, Y1Sel - y0))
                    g.Dispose()
                    CanE.Refresh()
                End If
                OldX = x0 : OldY = y0
            End If
            ' Mode 16 moves the right and top edges, with the frame anchored at X0Sel on the left
            ' and Y1Sel at the bottom.
            If What2Do = 16 Then
                x1 = XYCalc(X, x0 + 9, CanE.Width - 1)
                y0 = XYCalc(Y, HFht + 1, y1 - 9)
                If System.Windows.Forms.Control.ModifierKeys = Keys.Shift Then
                    y0 = CInt(y1 - CDbl((x1 - X0Sel) * (Y1Sel - Y0Sel)) / CDbl(X1Sel - X0Sel) + CanTop)
                    If y0 < HFht + 1 Then y0 = HFht + 1 : x1 = CInt(X0Sel + CDbl((Y1Sel - y0) * (X1Sel - X0Sel)) / CDbl(Y1Sel - Y0Sel))
                End If
                If x1 <> OldX Or y0 <> OldY Then
                    g = System.Drawing.Graphics.FromImage(BackDrag)
                    g.DrawImage(BackNT, New System.Drawing.Point(0, 0))
                    DrawHatchFrame(g, New Rectangle(X0Sel, y0, x1 - X0Sel, Y1Sel - y0))
                    g.Dispose()
                    CanE.Refresh()
                End If
                OldX = x1 : OldY = y0
            End If

            ' Mode 5 moves only the right edge. Pinning y1 means the change test reacts to
            ' horizontal motion alone, and the frame keeps the selection's height.
            If What2Do = 5 Then
                y1 = Y1Sel + CanTop
                x1 = XYCalc(X, x0 + 9, CanE.Width - 1)
                If x1 <> OldX Or y1 <> OldY Then
                    g = System.Drawing.Graphics.FromImage(BackDrag)
                    g.DrawImage(BackNT, New System.Drawing.Point(0, 0))
                    DrawHatchFrame(g, New Rectangle(X0Sel, Y0Sel, x1 - X0Sel, Y1Sel - Y0Sel))
                    g.Dispose()
                    CanE.Refresh()
                End If
                OldX = x1 : OldY = y1
            End If
            ' Despite its label, mode 14 moves only the left edge x0, keeping it at least 9 pixels
            ' left of x1; the frame's right side stays at X1Sel.
            If What2Do = 14 Then ' resize left/bottom
                y1 = Y1Sel + CanTop
                x0 = XYCalc(X, 1, x1 - 9)
                If x0 <> OldX Or y1 <> OldY Then
                    g = System.Drawing.Graphics.FromImage(BackDrag)
                    g.DrawImage(BackNT, New System.Drawing.Point(0, 0))
                    DrawHatchFrame(g, New Rectangle(x0, Y0Sel, X1Sel - x0, Y1Sel - Y0Sel))
                    g.Dispose()
                    CanE.Refresh()
                End If
                OldX = x0 : OldY = y1
            End If
            ' Mode 6 moves only the bottom edge; x1 is pinned to X1Sel, so the frame keeps the
            ' selection's width.
            If What2Do = 6 Then
                x1 = X1Sel
                y1 = XYCalc(Y, y0 + 9, CanE.Height - HFht - 1)
                If x1 <> OldX Or y1 <> OldY Then
                    g = System.Drawing.Graphics.FromImage(BackDrag)
                    g.DrawImage(BackNT, New System.Drawing.Point(0, 0))
                    DrawHatchFrame(g, New Rectangle(x0, Y0Sel, X1Sel - X0Sel, y1 - Y0Sel))
                    g.Dispose()
                    CanE.Refresh()
                End If
                OldX = x1 : OldY = y1
            End If
            ' Mode 15 moves only the top edge, which cannot go above HFht + 1 or closer than 9
            ' pixels to y1.
            If What2Do = 15 Then  ' resize top/right
                x1 = X1Sel
                y0 = XYCalc(Y, HFht + 1, y1 - 9)
                If x1 <> OldX Or y0 <> OldY Then
                    g = System.Drawing.Graphics.FromImage(BackDrag)
                    g.DrawImage(BackNT, New System.Drawing.Point(0, 0))
                    DrawHatchFrame(g, New Rectangle(x0, y0, X1Sel - X0Sel, Y1Sel - y0))
                    g.Dispose()
                    CanE.Refresh()
                End If
                OldX = x1 : OldY = y0
            End If

            ' Rubber-band modes: the far corner follows the mouse, kept a few pixels inside the
            ' canvas.
            If What2Do = 1 Or What2Do = 7 Or What2Do = 9 Or What2Do = 10 Or What2Do = 11 Or What2Do = 12 Then '--- make a rectangle by drag mausue
                x1 = XYCalc(X - OffsetX, 1, CanE.Width - 4)
                y1 = XYCalc(Y - OffsetY, HFht + 1, CanE.Height - HFht - 4)
                If x1 <> OldX Or y1 <> OldY Then
                    g = System.Drawing.Graphics.FromImage(BackDrag)
                    g.DrawImage(BackNT, New System.Drawing.Point(0, 0))
                    ' Modes 1, 7, 9 and 10 normalise the corners so dragging up or left still
                    ' works; e.g. x0 100 and x1 40 give vpX 40 and Wid 60. Modes 11 and 12 keep
                    ' x0,y0 as the origin.
                    If x1 < x0 Then vpX = x1 : Wid = x0 - x1 Else vpX = x0 : Wid = x1 - x0
                    If y1 < y0 Then vpY = y1 : Hgt = y0 - y1 Else vpY = y0 : Hgt = y1 - y0
                    If What2Do = 1 Or What2Do = 7 Or What2Do = 9 Or What2Do = 10 Then
                        DrawHatchFrame(g, New Rectangle(vpX, vpY, Wid, Hgt))
                    Else
                        DrawHatchFrame(g, New Rectangle(x0, y0, x1 - x0, y1 - y0))
                    End If
                    g.Dispose()
                    CanE.Refresh()
                End If
                OldX = x1 : OldY = y1
            End If

            ' Mode 8 sets the end point and loads the defaults of the active tool: PolyDef for
            ' button 5, MtextDef for button 7, otherwise VectDef. This way the preview below uses
            ' the current settings.
            If What2Do = 8 Then
                x1 = XYCalc(X - OffsetX, 1, CanE.Width - 1)
                y1 = XYCalc(Y - OffsetY, HFht + 1, CanE.Height - HFht - 1)
                If vTB.Buttons(5).Pushed Then
                    GetGlobalPolyParameters(PolyDef)
                Else
                    If vTB.Buttons(7).Pushed Then
                        GetGlobalMtextParameters(MtextDef)
                    Else
                        GetGlobalVectParameters(VectDef)
                    End If
                End If

            End If

            ' This test runs after every mode except 14 to 18. Mode 8 sets x1 and y1 but not OldX/OldY, so it
            ' reaches this preview. Blocks above that end with OldX = x1 : OldY = y1 leave it
            ' false.
            If (What2Do < 14 Or What2Do > 18) AndAlso (x1 <> OldX Or y1 <> OldY) Then
                g = System.Drawing.Graphics.FromImage(BackDrag)
                g.DrawImage(BackNT, New System.Drawing.Point(0, 0))

                ' The preview box runs from the smaller of the start and current coordinates, with
                ' the absolute distances as its size. It uses the raw mouse X and Y, not the
                ' limited x1 and y1.
                vpX = StartX : If X < StartX Then vpX = X
                vpY = StartY : If Y < StartY Then vpY = Y

                If vTB.Buttons(0).Pushed Then
                    ' A drag whose start and end lie on the rising diagonal uses code 8, otherwise
                    ' code 4; e.g. StartX 10, StartY 50, X 60, Y 20 gives code 8 in a 50 by 30 box
                    ' at 10,20.
                    If (X < StartX And Y > StartY) Or (X > StartX And Y < StartY) Then
                        DrawVectObject(g, vpX, vpY, Math.Abs(X - StartX), Math.Abs(Y - StartY), 8)
                    Else
                        DrawVectObject(g, vpX, vpY, Math.Abs(X - StartX), Math.Abs(Y - StartY), 4)
                    End If
                End If
                If vTB.Buttons(1).Pushed Then DrawVectObject(g, vpX, vpY, Math.Abs(X - StartX), Math.Abs(Y - StartY), 5)
                If vTB.Buttons(2).Pushed Then DrawVectObject(g, vpX, vpY, Math.Abs(X - StartX), Math.Abs(Y - StartY), 6)
                If vTB.Buttons(3).Pushed Then DrawVectObject(g, vpX, vpY, Math.Abs(X - StartX), Math.Abs(Y - StartY), 7)
                If vTB.Buttons(5).Pushed Then
                    ' The polyline is refitted to the box on every move before it is drawn.
                    MakePolyArray(PolyDef, vpX, vpY, Math.Abs(X - StartX), Math.Abs(Y - StartY))
                    DrawVectObject(g, vpX, vpY, Math.Abs(X - StartX), Math.Abs(Y - StartY), 9)
                End If
                If vTB.Buttons(7).Pushed Then
                    GetGlobalMtextParameters(MtextDef)
                    DrawVectObject(g, vpX, vpY, Math.Abs(X - StartX), Math.Abs(Y - StartY), 12)
                End If

                ' Storing the drawn point means a further move event at the same point skips this
                ' redraw.
                OldX = x1 : OldY = y1
                g.Dispose()
                CanE.Refresh()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The checkerboard hatch pen alternates white and black, so the outline shows on light and
    ''' dark content. Using disposes both the brush and the pen after the rectangle is drawn.
    ''' </summary>
    Private Sub DrawHatchFrame(ByVal g As System.Drawing.Graphics, ByVal r As Rectangle)
        Using hb As New Drawing.Drawing2D.HatchBrush(Drawing.Drawing2D.HatchStyle.LargeCheckerBoard, Color.White, Color.Black), p As New System.Drawing.Pen(hb)
            g.DrawRectangle(p, r)
        End Using
    End Sub

End Class
