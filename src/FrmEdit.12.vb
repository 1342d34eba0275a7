' Event handlers and helpers for the vector editing panel of FrmEdit, where the vTB toolbar
' chooses the mode: button 7 is multi-line text, button 5 is polygon, and the rest are vector
' shapes. Handlers load the current definition through a GetGlobal*Parameters call, change the
' shared state (PenSize, Dpoly, the fill settings), rebuild with a VectRedefine* call, and redraw
' the previews. When X0Sel is above -1, they also call DefineObject and Repaint so the edited
' object follows. NoTextChange is raised around code that writes EdfPenSize, so its TextChanged
' handler does not start a second update in the middle of one.
Imports Microsoft.VisualBasic
Imports System.IO
Imports System.Object
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Windows.Forms
Partial Public Class FrmEdit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the outline preview shown in CanOutFill. It paints the palette pattern, the pattern
    ''' image or the gradient, then blanks the four corners white so only a centred cross PenSize
    ''' pixels wide keeps the fill. Nothing is drawn in text mode (button 7).
    ''' </summary>
    Public Sub VectUpdateCanOutFill()

        Dim vg As System.Drawing.Graphics
        Dim newImage As System.Drawing.Bitmap
        Dim DrawArea As New PictureBox

        '  Update out fill color

        If vTB.Buttons(7).Pushed = False Then

            ' The polygon or vector definition is loaded before PenSize and the outline fill
            ' settings are read below.
            If vTB.Buttons(5).Pushed Then GetGlobalPolyParameters(PolyDef) _
            Else GetGlobalVectParameters(VectDef)

            ' Without the flag, writing the pen size box would run EdfPenSize_TextChanged, which
            ' calls this method again.
            NoTextChange = True
            Me.EdfPenSize.Text = Str(PenSize)
            NoTextChange = False

            newImage = New System.Drawing.Bitmap(CanOutFill.Width, CanOutFill.Height)
            DrawArea.Image = newImage
            vg = Graphics.FromImage(newImage)

            ' The palette pattern is used only when neither a pattern (VectoMuster 0) nor a
            ' gradient (VectoGrad -1) is chosen. OutPal counts from 1, so palette entry OutPal-1
            ' is used.
            If VectoMuster = 0 And VectoGrad = -1 Then
                If OutPal > 0 Then
                    Using tb As New System.Drawing.TextureBrush( _
                    MakeColorMuster(OutPal - 1, OutColor, OutColorPal))
                        vg.FillRectangle(tb, New Rectangle(0, 0, CanOutFill.Width, CanOutFill.Height))
                    End Using
                End If
            End If

            If VectoMuster > 0 Then vg.DrawImage(VectPoMuster, New Point(0, 0))
            If VectoGrad >= 0 Then GradPath(vg, VectoGrad, OutColor, OutColorPal, _
            New RectangleF(0, 0, CanInFill.Width, CanInFill.Height), 10)

            ' Corner example with width 40 and PenSize 10: each corner is (40-10)\2 = 15 wide, and
            ' the right corners start at (40+10)\2 = 25. That leaves the fill in a 10 pixel stripe
            ' from 15 to 25.
            Using wb As New System.Drawing.SolidBrush(Color.White)
            vg.FillRectangle(wb, New Rectangle(0, 0, _
            (CanOutFill.Width - PenSize) \ 2, (CanOutFill.Height - PenSize) \ 2))

            vg.FillRectangle(wb, New Rectangle( _
            (CanOutFill.Width + PenSize) \ 2, 0, (CanOutFill.Width - PenSize) \ 2, _
            (CanOutFill.Height - PenSize) \ 2))

            vg.FillRectangle(wb, New Rectangle(0, _
            (CanOutFill.Height + PenSize) \ 2, (CanOutFill.Width - PenSize) \ 2, _
            (CanOutFill.Height - PenSize) \ 2))

            vg.FillRectangle(wb, New Rectangle( _
            (CanOutFill.Width + PenSize) \ 2, (CanOutFill.Height + PenSize) \ 2, _
            (CanOutFill.Width - PenSize) \ 2, (CanOutFill.Height - PenSize) \ 2))
            End Using

            ' Width-1 and Height-1 keep the right and bottom edges of the frame inside the bitmap.
            Using bp As New System.Drawing.Pen(Color.Black)
            vg.DrawRectangle(bp, New Rectangle(0, 0,
            CanOutFill.Width - 1, CanOutFill.Height - 1))
            End Using
            vg.Dispose()

            ' The new image is assigned before the old one is disposed, so the control never holds
            ' a disposed image.
            Dim oldImage As System.Drawing.Image = CanOutFill.BackgroundImage
            CanOutFill.BackgroundImage = newImage
            If oldImage IsNot Nothing Then oldImage.Dispose()
        End If
        DrawArea.Dispose()
    End Sub

    ''' <summary>
    ''' NotFirstOpen1 is False on the first event, so the first change skips the update and only
    ''' sets the flag at the end. In text mode the box holds the font size; otherwise it holds
    ''' PenSize.
    ''' </summary>
    Private Sub EdfPenSize_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles EdfPenSize.TextChanged
        '  Modify pen size

        If NotFirstOpen1 = True Then 'Before all, execute Form_Load procedure

            If NoTextChange = False Then     'avoid multiple events

                ' A zero or non-numeric entry becomes 48 in text mode and 0 otherwise. Each
                ' assignment here changes Text and raises this event again, so the nested call
                ' runs the update with the clamped value.
                If Val(EdfPenSize.Text) = 0 Then
                    If vTB.Buttons(7).Pushed Then EdfPenSize.Text = "48" _
                    Else EdfPenSize.Text = "0"
                End If
                ' Values are kept in 0..127. For example, 200 becomes 127 and -3 becomes 1.
                If Val(EdfPenSize.Text) < 0 Then EdfPenSize.Text = "1"
                If Val(EdfPenSize.Text) > 127 Then EdfPenSize.Text = "127"

                ' In text mode the size is taken through MtextDef, and PenSize is not touched.
                If vTB.Buttons(7).Pushed = True Then
                    GetGlobalMtextParameters(MtextDef)
                Else
                    If vTB.Buttons(5).Pushed Then GetGlobalPolyParameters(PolyDef) _
                    Else GetGlobalVectParameters(VectDef)
                    PenSize = Val(Me.EdfPenSize.Text)
                End If

                ' Text mode refreshes only the inner preview. Polygon and vector modes rebuild the
                ' shape first, then refresh both previews with the new PenSize.
                If vTB.Buttons(7).Pushed Then
                    VectRedefineMtext()
                    VectUpdateCanInFill()
                Else
                    If vTB.Buttons(5).Pushed Then
                        VectRedefinePolygone()
                        VectRedrawPolygon()
                    Else
                        RedefineVect()
                    End If
                    VectUpdateCanInFill()
                    VectUpdateCanOutFill()
                End If

                If X0Sel > -1 Then DefineObject() : Repaint()
            End If
        End If

        NotFirstOpen1 = True
    End Sub

    Private Sub BvbIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BvbIn.Click
        VectInitIn()
    End Sub

    ''' <summary>
    ''' Makes buttons 0 to 7 act as a radio group: only the clicked button stays pushed.
    ''' BvBArrValue(0) is True only when button 0 is clicked.
    ''' </summary>
    Private Sub vTB_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles vTB.ButtonClick
        Dim Boutton, i As Integer

        Boutton = vTB.Buttons.IndexOf(e.Button)

        For i = 0 To 7
            ' The second = is a comparison, so Pushed is True only for the clicked index.
            vTB.Buttons(i).Pushed = i = Boutton
        Next i
        BvBArrValue(0) = Boutton = 0

        '   update control panel
        '   tools panels

        If Boutton = 7 Then
            ' Text mode has no polygon or outline pen settings, so those panels are hidden.
            VectHidePoly()
            VectHideOutPen()
            VectUpdateCanInFill()
        Else
            VectShowOutPen()
            If Boutton = 5 Then
                VectShowPoly()
                ' The pen size box is written with the flag raised, so the box shows PenSize
                ' without starting a redraw.
                NoTextChange = True
                EdfPenSize.Text = Str(PenSize)
                NoTextChange = False
                VectUpdateCanInFill()
                VectUpdateCanOutFill()
                If X0Sel > -1 Then
                    ' A selected object of type 9 opens page 0, which loads its stored definition
                    ' in VScrollVect_ValueChanged. Other objects open preset 1.
                    If ObjIs(SelPage - 1, ObjPtr) = 9 _
                    Then VScrollVect.Value = 0 Else VScrollVect.Value = 1
                    DlgEdit.DefineObject()
                    DlgEdit.Repaint()
                Else
                    VScrollVect.Value = 1 'open last summary vector page
                End If
                VectRedefinePolygone()
                VectRedrawPolygon()
            Else
                VectHidePoly()
                VectUpdateCanInFill()
                VectUpdateCanOutFill()
            End If
        End If

        If X0Sel > -1 Then DefineObject() : Repaint()
    End Sub

    Private Sub BvbOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BvbOut.Click
        VectInitOut()
    End Sub

    Private Sub CanInFill_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CanInFill.Click
        VectInitIn()
    End Sub

    Private Sub CanOutFill_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CanOutFill.Click
        VectInitOut()
    End Sub

    ''' <summary>
    ''' Turns the selected text object into a bitmap file after DlgAlert is confirmed. Unchecking
    ''' exits at once, so the reset in the Else branch does not loop.
    ''' </summary>
    Private Sub ChkBitmap_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkBitmap.CheckedChanged
        If ChkBitmap.Checked = False Then Exit Sub
        Dim pg As System.Drawing.Graphics
        Dim newImage As System.Drawing.Bitmap
        Dim BitmapArea As New PictureBox
        Dim iw, ow, oh, ratio As Integer

        DlgAlert.ShowDialog()

        If DlgAlert.Okey = True Then
            'records polygone data
            GetGlobalMtextParameters(MtextDef)

            'create a new bitmap
            ow = ObjX1(SelPage - 1, ObjPtr) - ObjX0(SelPage - 1, ObjPtr)
            oh = ObjY1(SelPage - 1, ObjPtr) - ObjY0(SelPage - 1, ObjPtr)
            ' The smaller integer ratio is chosen, so the larger side reaches at most 1120 pixels.
            ' For example, 200 by 100 gives 1120\200 = 5 and 1120\100 = 11, so ratio 5 and a 1000
            ' by 500 bitmap.
            If 1120 \ ow < 1120 \ oh Then ratio = 1120 \ ow _
            Else ratio = 1120 \ oh

            newImage = New System.Drawing.Bitmap(ow * ratio, oh * ratio)
            BitmapArea.Image = newImage
            pg = Graphics.FromImage(newImage)
            pg.Clear(Color.White)

            'draw text
            iw = Val(EdfPenSize.Text)
            ' The size is multiplied by ratio while NoTextChange is True, and the text is rebuilt
            ' at that size for drawing. The original size is then put back and loaded again.
            NoTextChange = True
            EdfPenSize.Text = CStr(iw * ratio)

            'Prevent antialiasing effect
            VectRedefineMtext()

            GetGlobalMtextParameters(MtextDef)

            DrawVectObject(pg, 0, 0, newImage.Width, newImage.Height, 12)

            'retrieve previous text size
            EdfPenSize.Text = CStr(iw)
            GetGlobalMtextParameters(MtextDef)
            NoTextChange = False

            'save bitmap in working directory
            BitmapArea.Image.Save(ItemsPath & "PMB" & _
            Microsoft.VisualBasic.LTrim(Str(ObjPtr + 100 * (SelPage - 1))) & ".bmp", _
            ImageFormat.Bmp)
            ' The file saved above is named PMB plus ObjPtr+100*(SelPage-1), for example
            ' PMB103.bmp for page 2 object 3; LTrim drops the leading space that Str adds.
            BitmapArea.Dispose()
            pg.Dispose()
            newImage.Dispose()
            ' The object is retyped as 1 with a .bmp suffix, and ObjDt is set to "1" in place of
            ' its text definition.
            ObjIs(SelPage - 1, ObjPtr) = 1
            ObjDt(SelPage - 1, ObjPtr) = "1"  'set bitmap data flag -> show bmp into EdF
            Suffix(SelPage - 1, ObjPtr) = ".bmp"

            SelObj(ObjPtr) = 1
            DlgEdit.ShowHideTools()
        Else
            ChkBitmap.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' The font dialog opens with the pen size box as the point size. On OK, the chosen size is
    ''' written back, which raises EdfPenSize_TextChanged.
    ''' </summary>
    Private Sub BvbVectFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BvbVectFont.Click
        Dim fs As Single

        fs = Val(EdfPenSize.Text) 'use pen size to set font size
        FontDialog.Font = New System.Drawing.Font(BvbVectFont.Text, fs, FontStyle.Regular)

        If FontDialog.ShowDialog() = DialogResult.OK Then
            BvbVectFont.Text = FontDialog.Font.Name
            EdfPenSize.Text = Str(FontDialog.Font.Size)
            VectRedefineMtext()
        End If
    End Sub

    ''' <summary>
    ''' As with NotFirstOpen1, the first change only sets NotFirstOpen2. Later edits rebuild the
    ''' text, but only in text mode.
    ''' </summary>
    Private Sub EdfTextM_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EdfTextM.TextChanged

        If NotFirstOpen2 = True Then
            If vTB.Buttons(7).Pushed Then
                VectRedefineMtext()
                If X0Sel > -1 Then
                    DefineObject()
                    Repaint()
                End If
            End If
        End If
        NotFirstOpen2 = True
    End Sub

    Private Sub CanVect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CanVect.Click

    End Sub

    ''' <summary>
    ''' Ends any drag started in CanVect_MouseDown and drops the point selection until the mouse
    ''' hovers a point again.
    ''' </summary>
    Private Sub CanVect_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CanVect.MouseUp
        MoveIt = False
        PointIsSelected = False
        CanVect.Cursor = System.Windows.Forms.Cursors.Arrow
    End Sub

    Private Sub littleArrows2_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles littleArrows2.Scroll

        '****************************************
        'Arrows scroll events
        'handles arrows (sliders) events
        'incremented, Left Click, Mouse Dragging
        '****************************************
        If PointIsSelected = True Then
            ' The shown Y is 105 minus the canvas Y, so up is positive. Value 5 shows 100 and
            ' stores Dpoly Y = 105 - 100 = 5.
            EditY.Text = 105 - littleArrows2.Value
            EditY.Refresh()
            GetGlobalPolyParameters(PolyDef)
            Dpoly(SelPoint).Y = 105 - Val(EditY.Text)
            VectRedefinePolygone()
            VectRedrawPolygon()

            If X0Sel > -1 Then
                DefineObject()
                Repaint()
            End If
        End If
    End Sub

    ''' <summary>
    ''' While dragging, the selected point follows the mouse, clamped to 0..200. Otherwise hovering
    ''' within the marker of a point selects it.
    ''' </summary>
    Private Sub CanVect_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CanVect.MouseMove
        Dim Passx, Passy As Integer
        Dim i, x, y As Integer

        If MoveIt = True Then
            x = e.X
            y = e.Y
            If x < 0 Then x = 0
            If x > 200 Then x = 200
            If y < 0 Then y = 0
            If y > 200 Then y = 200
            If x <> Passx Or y <> Passy Then 'avoid blincking
                GetGlobalPolyParameters(PolyDef)
                Dpoly(SelPoint) = New Point(x, y)
                ' The boxes show coordinates around the centre 105, with Y flipped. Canvas (150,
                ' 40) shows 45 and 65.
                EditX.Text = Str((x - 105))
                EditY.Text = Str(105 - y)
                EditX.Refresh()
                EditY.Refresh()
                'update local drawing
                VectRedefinePolygone()  'update picturebox
                VectRedrawPolygon()

                If X0Sel > -1 Then  'Update EdF
                    DefineObject()
                    Repaint()
                End If
            End If
            Passx = x
            Passy = y
        Else
            For i = 0 To DpolyNb \ 2 - 1
                ' Markers are drawn 5 pixels offset; a hit means strictly within 2 pixels. Point X
                ' 100 accepts e.X from 104 to 106. If markers overlap, the last matching point
                ' wins.
                If e.X > Dpoly(i).X + 5 - 2 And e.X < Dpoly(i).X + 5 + 2 And _
                    e.Y > Dpoly(i).Y + 5 - 2 And e.Y < Dpoly(i).Y + 5 + 2 Then 'yes
                    SelPoint = i
                    PointIsSelected = True
                    littleArrows1.Value = Dpoly(SelPoint).X
                    littleArrows2.Value = Dpoly(SelPoint).Y
                    EditX.Text = Str(Dpoly(SelPoint).X - 105)
                    EditY.Text = Str(105 - Dpoly(SelPoint).Y)
                    GetGlobalPolyParameters(PolyDef)
                    VectRedrawPolygon()
                End If
            Next i
        End If
    End Sub

    ''' <summary>
    ''' A drag can start only on the point that hovering already selected in CanVect_MouseMove.
    ''' </summary>
    Private Sub CanVect_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CanVect.MouseDown
        If e.X > Dpoly(SelPoint).X + 5 - 2 And e.X < Dpoly(SelPoint).X + 5 + 2 And _
        e.Y > Dpoly(SelPoint).Y + 5 - 2 And e.Y < Dpoly(SelPoint).Y + 5 + 2 Then 'yes

            MoveIt = True
            CanVect.Cursor = System.Windows.Forms.Cursors.SizeAll
        End If
    End Sub

    Private Sub VScrollVect_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles VScrollVect.ValueChanged
        Dim t As String
        Dim i, a As Integer

        uu = VScrollVect.Value

        ' Page 0 loads the stored definition. Field 1 is the pen size, fields 2-4 and 5-7 are the
        ' inner and outer RGB, field 8 is the coordinate count, and the X,Y pairs start at field
        ' 9. Count 6 gives three points in fields 9 to 14.
        If uu = 0 Then 'Assign user definition

            If X0Sel > -1 Then 'READ AND DISPLAY OBJECT AND POLYGONE DESCRIPTION
                PolyDef = ObjDt(SelPage - 1, ObjPtr)
                PenSize = Val(nthfield(PolyDef, 1))
                InColor = Color.FromArgb(CInt(Val(nthfield(PolyDef, 2))), CInt(Val(nthfield(PolyDef, 3))), CInt(Val(nthfield(PolyDef, 4))))
                OutColor = Color.FromArgb(CInt(Val(nthfield(PolyDef, 5))), CInt(Val(nthfield(PolyDef, 6))), CInt(Val(nthfield(PolyDef, 7))))
                DpolyNb = Val(nthfield(PolyDef, 8))
                ReDim Dpoly(0 To DpolyNb \ 2 - 1)
                For i = 1 To DpolyNb \ 2
                    Dpoly(i - 1).X = Val(nthfield(PolyDef, 2 * i + 7))
                    Dpoly(i - 1).Y = Val(nthfield(PolyDef, 2 * i + 8))
                Next i

                ' A trailing "*," marks extra fill fields after the points. With count 6, a = 15
                ' holds InPal and 16 holds OutPal. Then 17-18 hold the inner pattern and gradient,
                ' 19-20 the outer ones, 21-23 InColorPal and 24-26 OutColorPal.
                If Microsoft.VisualBasic.Right(PolyDef, 2) = "*," Then 'this is not user definition

                    a = Val(nthfield(PolyDef, 8)) + 9
                    VectiMuster = Val(nthfield(PolyDef, a + 2))
                    VectiGrad = Val(nthfield(PolyDef, a + 3))
                    InColorPal = Color.FromArgb(CInt(Val(nthfield(PolyDef, a + 6))), CInt(Val(nthfield(PolyDef, a + 7))),
                    CInt(Val(nthfield(PolyDef, a + 8))))
                    InPal = Val(nthfield(PolyDef, a))
                    VectoMuster = Val(nthfield(PolyDef, a + 4))
                    VectoGrad = Val(nthfield(PolyDef, a + 5))
                    OutColorPal = Color.FromArgb(CInt(Val(nthfield(PolyDef, a + 9))), CInt(Val(nthfield(PolyDef, a + 10))),
                    CInt(Val(nthfield(PolyDef, a + 11))))
                    OutPal = Val(nthfield(PolyDef, a + 1))
                End If
            End If
        Else
            GetGlobalPolyParameters(PolyDef)

            ' Each preset is a coordinate list on the 0..200 canvas. DpolyNb counts numbers, so it
            ' is twice the point count: preset 1 is a three-point triangle and preset 2 the full
            ' square.
            If uu = 1 Then t = "0,0,200,0,0,200" : DpolyNb = 6
            If uu = 2 Then t = "0,0,200,0,200,200,0,200" : DpolyNb = 8
            If uu = 3 Then t = "100,0,200,100,100,200,0,100" : DpolyNb = 8
            If uu = 4 Then t = "100,5,198,76,157,190,43,190,2,76" : DpolyNb = 10
            If uu = 5 Then t = "100,5,180,51,180,144,100,192,19,144,19,51" : DpolyNb = 12
            If uu = 6 Then t = "111,4,179,50,186,130,127,186,45,174,3,103,33,29" : DpolyNb = 14
            If uu = 7 Then t = "100,5,164,32,189,96,164,160,100,187,32,160,11,96,36,32" : DpolyNb = 16
            If uu = 8 Then t = "100,100,150,0,150,50,200,50,100,100,200,150,150,150,150,200,100,100,50,200,50,150,0,150,100,100,0,50,50,50,50,0" : DpolyNb = 32
            If uu = 9 Then t = "100,0,120,60,160,40,140,80,200,100,140,120,160,160,120,140,100,200,80,140,40,160,60,120,0,100,60,80,40,40,80,60" : DpolyNb = 32
            If uu = 10 Then t = "100,0,150,150,0,100,150,50,100,200,50,50,200,100,50,150" : DpolyNb = 16
            If uu = 11 Then t = "100,0,124,72,200,72,132,116,160,184,100,150,40,184,64,116,0,72,76,72" : DpolyNb = 20
            If uu = 12 Then t = "0,0,200,50,100,100,200,150,0,200,50,0,100,100,150,0,200,200,0,150,100,100,0,50,200,0,150,200,100,100,50,200" : DpolyNb = 32

            ReDim Dpoly(0 To DpolyNb \ 2 - 1)
            For i = 1 To DpolyNb \ 2
                Dpoly(i - 1).X = Val(nthfield(t, 2 * i - 1))
                Dpoly(i - 1).Y = Val(nthfield(t, 2 * i))
            Next i
        End If
        ' Reset so SelPoint indexes inside the new, possibly shorter, Dpoly array.
        SelPoint = 0

        VectRedefinePolygone()
        VectRedrawPolygon()

        If X0Sel > -1 Then DefineObject() : Repaint()
    End Sub

    Private Sub EdF_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles EdF.SelectionChanged
        ' Text info is refreshed only while the palette is shown.
        If DlgTextPalette.Visible = True Then DlgTextPalette.ShowTextInfo()
    End Sub
End Class
