''' <summary>
''' Rotates a picture loaded from disk by a whole-degree angle from 0 to 360, shows a scaled
''' preview, and on close can write the result back as a .bmp. InitSrcDestPicts must run before the
''' buttons are used: it loads SrcPict and sets RotPict to the same object. Every later disposal
''' checks whether RotPict is still SrcPict, so the original is kept for repeated rotations and
''' undo. The track bar, the vertical scroll bar and TxtAngle hold the same angle, and Canvas2_Paint
''' draws an angle indicator from TxtAngle.
''' </summary>
Public Class FrmRotate
    Inherits System.Windows.Forms.Form
    Dim SrcPict As Bitmap
    ''' <summary>
    ''' Either the same object as SrcPict, or a separate bitmap owned by this form.
    ''' </summary>
    Dim RotPict As Bitmap
    Dim gdest As Graphics
    ''' <summary>
    ''' Set after a rotation and cleared by undo; closing saves only when it is True.
    ''' </summary>
    Dim WasRotated As Boolean

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd2.Click
        Dim AW As Integer
        Dim AH As Integer
        Dim angleRad As Single
        Dim Angle As Integer
        Angle = Val(Me.TxtAngle.Text)

        ' Finds the bounding box of the rotated image; for 100x50 at 30 degrees, AW = 86.6+25,
        ' rounded to 112, and AH = 50+43.3, rounded to 93.
        If Angle >= 0 And Angle <= 90 Then
            angleRad = Angle * Math.PI / 180
            AW = SrcPict.Width * Math.Cos(angleRad) + SrcPict.Height * Math.Sin(angleRad)
            AH = SrcPict.Width * Math.Sin(angleRad) + SrcPict.Height * Math.Cos(angleRad)
        End If
        ' Each later quadrant subtracts a multiple of 90 degrees and swaps AW and AH on odd
        ' quarter turns, because a quarter turn swaps width and height.
        If Angle > 90 And Angle <= 180 Then
            angleRad = (Angle - 90) * Math.PI / 180
            AH = SrcPict.Width * Math.Cos(angleRad) + SrcPict.Height * Math.Sin(angleRad)
            AW = SrcPict.Width * Math.Sin(angleRad) + SrcPict.Height * Math.Cos(angleRad)
        End If
        If Angle > 180 And Angle <= 270 Then
            angleRad = (Angle - 180) * Math.PI / 180
            AW = SrcPict.Width * Math.Cos(angleRad) + SrcPict.Height * Math.Sin(angleRad)
            AH = SrcPict.Width * Math.Sin(angleRad) + SrcPict.Height * Math.Cos(angleRad)
        End If
        If Angle > 270 And Angle <= 360 Then
            angleRad = (Angle - 270) * Math.PI / 180
            AH = SrcPict.Width * Math.Cos(angleRad) + SrcPict.Height * Math.Sin(angleRad)
            AW = SrcPict.Width * Math.Sin(angleRad) + SrcPict.Height * Math.Cos(angleRad)
        End If
        Dim OldPict As Bitmap = RotPict
        RotPict = New Bitmap(AW, AH)
        ' The old result is freed unless it is SrcPict, which stays the source for later rotations
        ' and undo.
        If Not OldPict Is SrcPict Then OldPict.Dispose()
        gdest = Graphics.FromImage(RotPict)
        gdest.Clear(Color.White)
        If Angle >= 0 And Angle <= 90 Then
            gdest.TranslateTransform(0, SrcPict.Width * Math.Sin(angleRad))
            ' Rotating by 360 - Angle gives a counterclockwise turn on screen. The earlier
            ' translation moves the rotated corner into the new bitmap, e.g. 50 pixels down for
            ' width 100 at 30 degrees.
            gdest.RotateTransform(360 - Angle)
        End If
        If Angle > 90 And Angle <= 180 Then
            ' angleRad holds the remainder after the quadrant's multiple of 90, so the offsets use
            ' that reduced angle.
            gdest.TranslateTransform(SrcPict.Width * Math.Sin(angleRad), SrcPict.Width * Math.Cos(angleRad) + SrcPict.Height * Math.Sin(angleRad))
            gdest.RotateTransform(360 - Angle)

        End If
        If Angle > 180 And Angle <= 270 Then
            gdest.TranslateTransform(SrcPict.Width * Math.Cos(angleRad) + SrcPict.Height * Math.Sin(angleRad), SrcPict.Height * Math.Cos(angleRad))
            gdest.RotateTransform(360 - Angle)

        End If
        If Angle > 270 And Angle <= 360 Then
            gdest.TranslateTransform(SrcPict.Height * Math.Cos(angleRad), 0)
            gdest.RotateTransform(360 - Angle)
        End If
        ' The rotation is applied to the points first and the translation second, so drawing at
        ' the origin fills the bounding box.
        gdest.DrawImage(SrcPict, New Point(0, 0))
        gdest.Dispose()
        InitCanvas()
        WasRotated = True
        Me.CmdUndo.Enabled = True
    End Sub

    Sub InitCanvas()
        Dim pict As Bitmap
        Dim dpict As Bitmap
        Dim g As Graphics
        Dim dw As Single
        Dim dh As Single
        Dim xx As Single
        Dim yy As Single
        Dim aw As Integer
        Dim ah As Integer

        ' dh is the width ratio and dw the height ratio against the preview less an 8-pixel
        ' margin. Clamping both at 1 means images are only shrunk. The larger ratio scales both
        ' sides and keeps the aspect ratio, e.g. 400x100 in 208x108 gives 200x50.
        dh = RotPict.Width / (Me.CanPrev.Width - 8)
        dw = RotPict.Height / (Me.CanPrev.Height - 8)
        If dh < 1 Then
            dh = 1
        End If
        If dw < 1 Then
            dw = 1
        End If
        If dh > dw Then
            xx = RotPict.Width / dh
            yy = RotPict.Height / dh
        Else
            xx = RotPict.Width / dw
            yy = RotPict.Height / dw
        End If

        aw = xx
        ah = yy
        ' The old preview image is disposed only after the new one is assigned.
        Dim OldPrev As Image = Me.CanPrev.Image
        dpict = New Bitmap(Me.CanPrev.Width, Me.CanPrev.Height)
        Me.CanPrev.Image = dpict
        If Not OldPrev Is Nothing Then OldPrev.Dispose()
        g = Graphics.FromImage(dpict)
        ' Centres the scaled image, shifted one pixel up and left.
        g.DrawImage(RotPict, New Rectangle((Me.CanPrev.Width - aw) / 2 - 1, (Me.CanPrev.Height - ah) / 2 - 1, aw, ah))
        g.Dispose()
        Me.CanPrev.Refresh()
        Me.Canvas2.Refresh()
    End Sub

    Sub InitSrcDestPicts()
        ' The file name uses the index 100*(SelPage-1)+ObjPtr plus a stored suffix; LTrim strips
        ' the leading space that Str adds.
        SrcPict = Bitmap.FromFile(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)) & Suffix(SelPage - 1, ObjPtr))
        RotPict = New Bitmap(SrcPict.Width, SrcPict.Height)
        ' RotPict becomes the same object as SrcPict, which the identity checks elsewhere depend
        ' on.
        RotPict = SrcPict
        WasRotated = False
    End Sub

    Private Sub FrmRotate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Left = (Screen.PrimaryScreen.Bounds.Width - Me.Width) \ 2
        Me.Top = (Screen.PrimaryScreen.Bounds.Height - Me.Height) \ 2
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Disposing the source first releases the file that Bitmap.FromFile keeps open, so saving
        ' to the same path can succeed.
        SrcPict.Dispose()
        If WasRotated = True Then
            RotPict.Save(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)) & ".bmp", System.Drawing.Imaging.ImageFormat.Bmp)
            ' The suffix is recorded as .bmp so the next load finds the saved file, and RePosition
            ' receives the new size.
            Suffix(SelPage - 1, ObjPtr) = ".bmp"
            RePosition(SelPage - 1, ObjPtr, RotPict.Width, RotPict.Height, 1)
        End If

        RotPict.Dispose()

        Me.Hide()
    End Sub

    Private Sub TrackBar1_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBar1.Scroll
        Me.TxtAngle.Text = Str(Me.TrackBar1.Value)
        ' The scroll bar runs inverted, 360 minus the angle, so its top means 360.
        Me.VScroll1.Value = 360 - Me.TrackBar1.Value
        Me.Canvas2.Refresh()
    End Sub

    Private Sub VScroll1_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScroll1.Scroll
        Me.TxtAngle.Text = 360 - Me.VScroll1.Value
        Me.Canvas2.Refresh()
    End Sub

    Private Sub Canvas2_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Canvas2.Paint
        Dim g As Graphics
        Dim x1 As Integer
        Dim y1 As Integer
        Dim x2 As Integer
        Dim y2 As Integer
        Dim x3 As Integer
        Dim y3 As Integer
        Dim x4 As Integer
        Dim y4 As Integer
        Dim angleRad As Double
        Dim angle2 As Double
        Dim angle3 As Double
        Dim greenPen As New Pen(Color.FromArgb(0, 155, 0))
        angle2 = 5.8195376981795865
        angle3 = 3.6052402625897932
        ' The angle is negated because screen y points down, making the indicator turn
        ' counterclockwise.
        angleRad = (360 - Val(Me.TxtAngle.Text)) * Math.PI / 180
        g = e.Graphics
        g.DrawImage(DataForm.AnglePict.Image, New Rectangle(0, 0, DataForm.AnglePict.Image.Width, DataForm.AnglePict.Image.Height))
        g.DrawRectangle(Pens.Blue, New Rectangle(36, 32, 36, 18))
        ' Four corners lie at radius 20 around (54,41); the last two mirror the first two through
        ' the centre.
        x1 = 54 + 20 * Math.Cos(angleRad + angle2)
        y1 = 41 + 20 * Math.Sin(angleRad + angle2)
        x2 = 54 + 20 * Math.Cos(angleRad + angle3)
        y2 = 41 + 20 * Math.Sin(angleRad + angle3)
        x3 = 54 - 20 * Math.Cos(angleRad + angle2)
        y3 = 41 - 20 * Math.Sin(angleRad + angle2)
        x4 = 54 - 20 * Math.Cos(angleRad + angle3)
        y4 = 41 - 20 * Math.Sin(angleRad + angle3)

        ' The four right angles draw axis-aligned rectangles and a fixed pointer instead of the
        ' computed corners.
        If Val(Me.TxtAngle.Text) = 180 Then
            g.DrawRectangle(greenPen, New Rectangle(36, 32, 36, 18))
            g.DrawLine(greenPen, 54, 41, 28, 41)
        ElseIf Val(Me.TxtAngle.Text) = 0 Then
            g.DrawRectangle(greenPen, New Rectangle(36, 32, 36, 18))
            g.DrawLine(greenPen, 54, 41, 80, 41)
        ElseIf Val(Me.TxtAngle.Text) = 270 Then
            g.DrawRectangle(greenPen, New Rectangle(45, 23, 18, 36))
            g.DrawLine(greenPen, 54, 41, 54, 67)
        ElseIf Val(Me.TxtAngle.Text) = 90 Then
            g.DrawRectangle(greenPen, New Rectangle(45, 23, 18, 36))
            g.DrawLine(greenPen, 54, 41, 54, 15)
        Else
            g.DrawLine(greenPen, x1, y1, x2, y2)
            g.DrawLine(greenPen, x2, y2, x3, y3)
            g.DrawLine(greenPen, x3, y3, x4, y4)
            g.DrawLine(greenPen, x4, y4, x1, y1)
            x1 = 54 + 26 * Math.Cos(angleRad)
            y1 = 41 + 26 * Math.Sin(angleRad)
            g.DrawLine(greenPen, 54, 41, x1, y1)
        End If
        ' A small blue cross marks the centre of rotation.
        g.DrawLine(Pens.Blue, 52, 41, 56, 41)
        g.DrawLine(Pens.Blue, 54, 39, 54, 43)
        greenPen.Dispose()

    End Sub

    Private Sub CmdUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdUndo.Click
        ' Frees only a separate rotated bitmap, then falls back to the original and resets all
        ' angle controls to 0.
        If Not RotPict Is SrcPict Then RotPict.Dispose()
        RotPict = SrcPict
        InitCanvas()
        Me.TrackBar1.Value = 0
        Me.VScroll1.Value = 360
        Me.TxtAngle.Text = TrackBar1.Value
        Me.CmdUndo.Enabled = False
        WasRotated = False
    End Sub
End Class
