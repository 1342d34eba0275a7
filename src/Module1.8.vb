' Draws vector shapes (lines, rectangles, rounded rectangles, ellipses, polygons and text) onto a
' Graphics, taking fill and outline styles from shared module-level settings. It also places
' header and footer text with page numbers and provides helpers for file names, a background
' pattern and rounded-rectangle paths. DrawVectObject dispatches on a mode code. For polygons it
' reads the shared pPoly array, which MakePolyArray must fill beforehand from a field-separated
' definition string. DrawHF relies on PageNumber to put the page number in place of a "#" marker,
' and the two RoRect functions build the same arc-and-line outline as mode 6.
Imports System.Drawing.Printing
Imports System.Drawing.Text

Partial Module Module1
    ' ***********************************************
    ' Public Variables
    ' ***********************************************

    ' ***********************************************
    ' Public Routines
    '************************************************

#Region "Vectors, Objects"
    ' Zeichnet VektorObject
    Sub DrawVectObject(ByVal g As Graphics, ByVal x0 As Integer, ByVal y0 As Integer, ByVal dx As Integer, ByVal dy As Integer, ByVal mode As Integer)
        ' 4:VktoLine               8:VktoLine2
        ' 5:VktiSquare             6:VktiRoSquare          7:VktiEllipse
        ' 9:VktiPolygon
        ' 12:Text

        If dx <> 0 Or dy <> 0 Then
            ' Lines (modes 4 and 8) have no fill part, so they are drawn only when PenSize is
            ' positive.
            If PenSize > 0 Then
                If mode = 4 Then
                    ' Three style sources are tested one after another. With no pattern and no
                    ' gradient, a texture built from the outline palette colour is used. A
                    ' positive VectoMuster selects MusterImage entry VectoMuster-1, and VectoGrad
                    ' of 0 or more hands the drawing to GradPath. These are separate Ifs, so a
                    ' pattern and a gradient can both be applied.
                    If VectoMuster = 0 And VectoGrad = -1 Then
                        Using pT0 As New TextureBrush(MakeColorMuster(OutPal - 1, OutColor, OutColorPal)), pn0 As New Pen(pT0, PenSize)
                            g.DrawLine(pn0, x0, y0, (x0 + dx), (y0 + dy))
                        End Using
                    End If
                    If VectoMuster > 0 Then
                        Dim pT0 As New TextureBrush(MusterImage(VectoMuster - 1))
                        g.DrawLine(New Pen(pT0, PenSize), x0, y0, (x0 + dx), (y0 + dy))
                    End If
                    If VectoGrad > -1 Then
                        ' GradPath gets the shape's bounds and a trailing code; each shape and
                        ' each fill or outline case passes its own code.
                        GradPath(g, VectoGrad, OutColor, OutColorPal, New RectangleF(x0, y0, x0 + dx, y0 + dy), 0)
                    End If
                End If
                ' Mode 8 draws the other diagonal of the box, from (x0, y0+dy) to (x0+dx, y0). For
                ' example, x0=10, y0=20, dx=30, dy=40 gives a line from (10,60) to (40,20), where
                ' mode 4 would give (10,20) to (40,60).
                If mode = 8 Then
                    If VectoMuster = 0 And VectoGrad = -1 Then
                        Dim pT0 As New TextureBrush(MakeColorMuster(OutPal - 1, OutColor, OutColorPal))
                        g.DrawLine(New Pen(pT0, PenSize), x0, (y0 + dy), (x0 + dx), y0)
                    End If
                    If VectoMuster > 0 Then
                        Dim pT0 As New TextureBrush(MusterImage(VectoMuster - 1))
                        g.DrawLine(New Pen(pT0, PenSize), x0, (y0 + dy), (x0 + dx), y0)
                    End If
                    If VectoGrad > -1 Then
                        GradPath(g, VectoGrad, OutColor, OutColorPal, New RectangleF(x0, (y0 + dy), x0 + dx, y0), 0)
                    End If
                End If
            End If

            ' Fill is drawn before the outline so that the stroke lies on top of the filled area.
            If mode = 5 Then
                If VectiMuster = 0 And VectiGrad = -1 Then
                    Dim pT1 As New TextureBrush(MakeColorMuster(InPal - 1, InColor, InColorPal))
                    g.FillRectangle(pT1, x0, y0, dx, dy)
                End If
                If VectiMuster > 0 Then
                    Dim pT1 As New TextureBrush(MusterImage(VectiMuster - 1))
                    g.FillRectangle(pT1, x0, y0, dx, dy)
                End If
                If VectiGrad > -1 Then
                    GradPath(g, VectiGrad, InColor, InColorPal, New RectangleF(x0, y0, dx, dy), 10)
                End If
                If PenSize > 0 Then
                    If VectoMuster = 0 And VectoGrad = -1 Then
                        Dim pT0 As New TextureBrush(MakeColorMuster(OutPal - 1, OutColor, OutColorPal))
                        ' The outline path is inset by half the pen width and shrunk by the full
                        ' width so a centred stroke stays inside the box. With PenSize 4 and box
                        ' 0,0,100,50 the path is 2,2,96,46, and the stroke covers 0 to 100
                        ' horizontally.
                        g.DrawRectangle(New Pen(pT0, PenSize), (x0 + PenSize \ 2), (y0 + PenSize \ 2), (dx - PenSize), (dy - PenSize))
                    End If
                    If VectoMuster > 0 Then
                        Dim pT0 As New TextureBrush(MusterImage(VectoMuster - 1))
                        g.DrawRectangle(New Pen(pT0, PenSize), (x0 + PenSize \ 2), (y0 + PenSize \ 2), (dx - PenSize), (dy - PenSize))
                    End If
                    If VectoGrad > -1 Then
                        GradPath(g, VectoGrad, OutColor, OutColorPal, New RectangleF(x0, y0, dx, dy), 1)
                    End If
                End If
            End If

            ' Mode 6 shrinks the box by the pen before building the path, so fill and outline
            ' share one path that fits inside the original box together with the stroke.
            If mode = 6 Then
                x0 += PenSize \ 2
                y0 += PenSize \ 2
                dx -= PenSize
                dy -= PenSize
                ' The path is built only when 20% of each side exceeds 1, that is, when dx and dy
                ' after the inset are both above 5. Smaller rounded rectangles draw nothing at
                ' all.
                If 0.2F * dx > 1 And 0.2F * dy > 1 Then
                    Dim pr As New System.Drawing.Drawing2D.GraphicsPath
                    pr.StartFigure()
                    ' Each corner arc sits in an ellipse box 20% of the width and height, giving
                    ' corner radii of 10% of each side. The Single products are rounded to whole
                    ' pixels when the Rectangle and Point values are built. Within one figure,
                    ' GraphicsPath joins each added segment to the end of the previous one with a
                    ' line.
                    pr.AddArc(New Rectangle(x0, y0, 0.2F * dx, 0.2F * dy), 180, 90)
                    pr.AddArc(New Rectangle(x0 + 0.8F * dx, y0, 0.2F * dx, 0.2F * dy), 270, 90)
                    pr.AddLine(New Point(x0 + dx, y0 + 0.1F * dy), New Point(x0 + dx, y0 + 0.9F * dy))
                    pr.AddArc(New Rectangle(x0 + 0.8F * dx, y0 + 0.8F * dy, 0.2F * dx, 0.2F * dy), 0, 90)
                    pr.AddLine(New Point(x0 + 0.8F * dx, y0 + dy), New Point(x0 + 0.2F * dx, y0 + dy))
                    pr.AddArc(New Rectangle(x0, y0 + 0.8F * dy, 0.2F * dx, 0.2F * dy), 90, 90)
                    pr.AddLine(New Point(x0, y0 + 0.8F * dy), New Point(x0, y0 + 0.2F * dy))
                    pr.CloseFigure()
                    If VectiMuster = 0 And VectiGrad = -1 Then
                        Dim pT1 As New TextureBrush(MakeColorMuster(InPal - 1, InColor, InColorPal))
                        g.FillPath(pT1, pr)
                    End If
                    If VectiMuster > 0 Then
                        Dim pT1 As New TextureBrush(MusterImage(VectiMuster - 1))
                        g.FillPath(pT1, pr)
                    End If
                    If VectiGrad > -1 Then
                        GradPath(g, VectiGrad, InColor, InColorPal, New RectangleF(x0, y0, dx, dy), 30)
                    End If
                    If PenSize > 0 Then
                        If VectoMuster = 0 And VectoGrad = -1 Then
                            Dim pT0 As New TextureBrush(MakeColorMuster(OutPal - 1, OutColor, OutColorPal))
                            g.DrawPath(New Pen(pT0, PenSize), pr)
                        End If
                        If VectoMuster > 0 Then
                            Dim pT0 As New TextureBrush(MusterImage(VectoMuster - 1))
                            g.DrawPath(New Pen(pT0, PenSize), pr)
                        End If
                        If VectoGrad > -1 Then
                            ' The outline gradient gets the box widened back to its size before
                            ' the pen inset.
                            GradPath(g, VectoGrad, OutColor, OutColorPal, New RectangleF(x0 - PenSize \ 2, y0 - PenSize \ 2, dx + PenSize, dy + PenSize), 3)
                        End If
                    End If
                End If
            End If

            ' Ellipses follow the same fill-then-outline order and the same half-pen inset as
            ' rectangles.
            If mode = 7 Then
                If VectiMuster = 0 And VectiGrad = -1 Then
                    Dim pT1 As New TextureBrush(MakeColorMuster(InPal - 1, InColor, InColorPal))
                    g.FillEllipse(pT1, x0, y0, dx, dy)
                End If
                If VectiMuster > 0 Then
                    Dim pT1 As New TextureBrush(MusterImage(VectiMuster - 1))
                    g.FillEllipse(pT1, x0, y0, dx, dy)
                End If
                If VectiGrad > -1 Then
                    GradPath(g, VectiGrad, InColor, InColorPal, New RectangleF(x0, y0, dx, dy), 20)
                End If
                If PenSize > 0 Then
                    If VectoMuster = 0 And VectoGrad = -1 Then
                        Dim pT0 As New TextureBrush(MakeColorMuster(OutPal - 1, OutColor, OutColorPal))
                        g.DrawEllipse(New Pen(pT0, PenSize), (x0 + PenSize \ 2), (y0 + PenSize \ 2), (dx - PenSize), (dy - PenSize))
                    End If
                    If VectoMuster > 0 Then
                        Dim pT0 As New TextureBrush(MusterImage(VectoMuster - 1))
                        g.DrawEllipse(New Pen(pT0, PenSize), (x0 + PenSize \ 2), (y0 + PenSize \ 2), (dx - PenSize), (dy - PenSize))
                    End If
                    If VectoGrad > -1 Then
                        GradPath(g, VectoGrad, OutColor, OutColorPal, New RectangleF(x0, y0, dx, dy), 2)
                    End If
                End If
            End If

            ' Polygon fill and outline use the points in pPoly. Here x0, y0, dx and dy serve only
            ' as gradient bounds, so MakePolyArray must have been called with the same box first.
            If mode = 9 Then
                If VectiMuster = 0 And VectiGrad = -1 Then
                    Dim pT1 As New TextureBrush(MakeColorMuster(InPal - 1, InColor, InColorPal))
                    g.FillPolygon(pT1, pPoly)
                End If
                If VectiMuster > 0 Then
                    Dim pT1 As New TextureBrush(MusterImage(VectiMuster - 1))
                    g.FillPolygon(pT1, pPoly)
                End If
                If VectiGrad > -1 Then
                    GradPath(g, VectiGrad, InColor, InColorPal, New RectangleF(x0, y0, dx, dy), 90)
                End If
                If PenSize > 0 Then
                    If VectoMuster = 0 And VectoGrad = -1 Then
                        Dim pT0 As New TextureBrush(MakeColorMuster(OutPal - 1, OutColor, OutColorPal))
                        g.DrawPolygon(New Pen(pT0, PenSize), pPoly)
                    End If
                    If VectoMuster > 0 Then
                        Dim pT0 As New TextureBrush(MusterImage(VectoMuster - 1))
                        g.DrawPolygon(New Pen(pT0, PenSize), pPoly)
                    End If
                    If VectoGrad > -1 Then
                        GradPath(g, VectoGrad, OutColor, OutColorPal, New RectangleF(x0, y0, dx, dy), 9)
                    End If
                End If
            End If

            ' Text mode draws the contents of MainForm.EdFM in its own font, wrapped inside the
            ' box, and draws no outline.
            If mode = 12 Then
                If VectiMuster = 0 And VectiGrad = -1 Then
                    Dim pT1 As New TextureBrush(MakeColorMuster(InPal - 1, InColor, InColorPal))
                    g.DrawString(MainForm.EdFM.Text, MainForm.EdFM.Font, pT1, New RectangleF(x0, y0, dx, dy))
                End If
                If VectiMuster > 0 Then
                    Dim pT1 As New TextureBrush(MusterImage(VectiMuster - 1))
                    g.DrawString(MainForm.EdFM.Text, MainForm.EdFM.Font, pT1, New RectangleF(x0, y0, dx, dy))
                End If
                If VectiGrad > -1 Then
                    GradPath(g, VectiGrad, InColor, InColorPal, New RectangleF(x0, y0, dx, dy), 12)
                End If
            End If

        End If
    End Sub
    ' Erzeugt Punktfeld fuer vektoriell definiertes Polygon
    Sub MakePolyArray(ByVal s As String, ByVal x0 As Integer, ByVal y0 As Integer, ByVal dx As Integer, ByVal dy As Integer)
        Dim dfx, dfy As Single
        ' Field 8 of s holds the count of coordinate values, and the pairs follow it: x in field
        ' 2i+7 and y in field 2i+8 for pair i. An odd count drops the last value, and a count of 0
        ' or 1 gives ReDim pPoly(-1), an empty array.
        Dim n As Integer = Val(nthfield(s, 8))
        ReDim pPoly(n \ 2 - 1)
        ' Stored coordinates lie on a 0 to 200 grid scaled to the box. With dx=400, dfx is 2, so a
        ' stored x of 50 lands at x0+100.
        dfx = dx / 200
        dfy = dy / 200
        Dim i As Integer
        For i = 1 To n \ 2
            pPoly(i - 1).X = x0 + Val(nthfield(s, 2 * i + 7)) * dfx
            pPoly(i - 1).Y = y0 + Val(nthfield(s, 2 * i + 8)) * dfy
        Next i
    End Sub
#End Region

#Region "Header And Footer"

    ' Zeichnen Headers and Footers
    Sub DrawHF(ByVal g As Graphics, ByVal xm0 As Integer, ByVal ym0 As Integer, ByVal page As Integer)

        Dim xp0, yp0 As Integer           ' Erste Position im Bild

        With g
            ' The font is created once per call and disposed after both header and footer are
            ' drawn.
            Dim f As New Font("Arial", 8, FontStyle.Regular)
            Dim t As String
            Dim tsize As SizeF
            ' page is a zero-based index into the Header, HeaderF, Footer and FooterF arrays; the
            ' printed number is page+1.
            If Header(page) <> "" Then
                t = PageNumber(Header(page) + "", page + 1)
                tsize = g.MeasureString(t, f)
                If HeaderF(page) = 0 Then
                    ' (page+1) Mod 2 is 1 for even indices, which pushes the text to the right
                    ' edge with a 4-unit gap, and 0 for odd indices, which keeps it at xm0. Page 0
                    ' (printed 1) is right-aligned and page 1 (printed 2) is left-aligned, so the
                    ' position alternates between facing pages.
                    xp0 = xm0 + ((page + 1) Mod 2) * (MaxPrWidth - tsize.Width - 4)
                    yp0 = ym0
                    .DrawString(t, f, Brushes.Black, xp0, yp0)
                Else
                    ' Any flag other than 0 centres the text within MaxPrWidth.
                    xp0 = xm0 + (MaxPrWidth - tsize.Width) \ 2
                    yp0 = ym0
                    .DrawString(t, f, Brushes.Black, xp0, yp0)
                End If
            End If
            If Footer(page) <> "" Then
                t = PageNumber(Footer(page) + "", page + 1)
                tsize = g.MeasureString(t, f)
                ' Footers alternate sides for flag 0 or 2 and are centred for any other value.
                If FooterF(page) = 0 Or FooterF(page) = 2 Then
                    xp0 = xm0 + ((page + 1) Mod 2) * (MaxPrWidth - tsize.Width - 4)
                    ' The footer's baseline box ends one unit above the bottom of the printable
                    ' height, ym0+MaxPrHeight.
                    yp0 = ym0 + MaxPrHeight - tsize.Height - 1
                    .DrawString(t, f, Brushes.Black, xp0, yp0)
                Else
                    xp0 = xm0 + (MaxPrWidth - tsize.Width) \ 2
                    yp0 = ym0 + MaxPrHeight - tsize.Height - 1
                    .DrawString(t, f, Brushes.Black, xp0, yp0)
                End If
            End If
            f.Dispose()
        End With
    End Sub
    ' Seitennummer einsetzen
    Function PageNumber(ByVal text As String, ByVal seit As Integer) As String
        ' Only the first "#" is replaced, and text without a "#" is returned unchanged.
        Dim mark As Integer = InStr(text, "#")
        ' Vermerk am Textbeginn
        PageNumber = text
        If mark = 1 Then
            If Len(text) > 1 Then
                ' Str puts a leading space before non-negative numbers, so "#/10" on page 3
                ' becomes " 3/10".
                PageNumber = Str(seit) + Right(text, Len(text) - mark)
            Else
                PageNumber = Str(seit)
            End If
        End If
        If mark > 1 Then
            If Len(text) > mark Then
                ' Text on both sides of the marker is kept. "Page #" with seit 3 gives "Page  3",
                ' with two spaces because of the sign position that Str adds.
                PageNumber = Left(text, mark - 1) + Str(seit) + Right(text, Len(text) - mark)
            Else
                PageNumber = Left(text, mark - 1) + Str(seit)
            End If
        End If
    End Function

#End Region

    'Get Name without Path
    Function GetNameWithoutPath(ByVal s As String) As String
        Dim laenge As Integer = Len(s)
        ' Scans from the last character back. A found backslash sets laenge to 0, and the
        ' decrement then leaves it at -1. Only a string without a backslash or slash ends the loop at
        ' exactly 0 and is returned whole; an empty string also returns unchanged.
        While laenge >= 1
            If Mid(s, laenge, 1) = "\" Or Mid(s, laenge, 1) = "/" Then
                ' Returns everything after the last separator: "C:\a\b.txt" gives "b.txt", and a
                ' trailing separator gives an empty string.
                GetNameWithoutPath = Mid(s, laenge + 1, Len(s) - laenge)
                laenge = 0
            End If
            laenge -= 1
        End While
        If laenge = 0 Then GetNameWithoutPath = s
    End Function

    ' ***********************************************
    ' Krams
    '************************************************
    Sub LoadBackgroundPattern()
        Dim pbox As New PictureBox
        ' The file name is appended directly to ItemsPath, so ItemsPath has to end with a path
        ' separator.
        Dim mbox As Bitmap = New Bitmap(ItemsPath & "PMB0000" & ".BMP")
        pbox.Image = BackgroundPattern
        ' BackgroundPattern must already hold an image. It is cleared to white, and the loaded
        ' bitmap is drawn at its top-left corner without scaling to fit.
        With Graphics.FromImage(BackgroundPattern)
            .Clear(Color.White)
            .DrawImage(mbox, New Point(0, 0))
            .Dispose()
        End With
        mbox.Dispose()
    End Sub

    ' Erzeugt ein RoundedRectanglePath
    Function RoRectFillPath(ByVal r As RectangleF) As System.Drawing.Drawing2D.GraphicsPath
        ' Builds the same outline as mode 6 of DrawVectObject, directly in r, with no pen inset
        ' and no minimum-size check. Fractional coordinates are rounded to whole pixels by the
        ' Rectangle and Point conversions.
        RoRectFillPath = New System.Drawing.Drawing2D.GraphicsPath
        RoRectFillPath.StartFigure()
        RoRectFillPath.AddArc(New Rectangle(r.X, r.Y, 0.2F * r.Width, 0.2F * r.Height), 180, 90)
        RoRectFillPath.AddArc(New Rectangle(r.X + 0.8F * r.Width, r.Y, 0.2F * r.Width, 0.2F * r.Height), 270, 90)
        RoRectFillPath.AddLine(New Point(r.X + r.Width, r.Y + 0.1F * r.Height), New Point(r.X + r.Width, r.Y + 0.9F * r.Height))
        RoRectFillPath.AddArc(New Rectangle(r.X + 0.8F * r.Width, r.Y + 0.8F * r.Height, 0.2F * r.Width, 0.2F * r.Height), 0, 90)
        RoRectFillPath.AddLine(New Point(r.X + 0.8F * r.Width, r.Y + r.Height), New Point(r.X + 0.2F * r.Width, r.Y + r.Height))
        RoRectFillPath.AddArc(New Rectangle(r.X, r.Y + 0.8F * r.Height, 0.2F * r.Width, 0.2F * r.Height), 90, 90)
        RoRectFillPath.AddLine(New Point(r.X, r.Y + 0.8F * r.Height), New Point(r.X, r.Y + 0.2F * r.Height))
        RoRectFillPath.CloseFigure()
    End Function
    'Erzeugt ein RoundedRectanglePath
    Function RoRectDrawPath(ByVal pensize As Integer, ByVal ri As RectangleF) As System.Drawing.Drawing2D.GraphicsPath
        Dim r As Rectangle
        RoRectDrawPath = New System.Drawing.Drawing2D.GraphicsPath
        ' Here pensize / 2 is floating division and the result is rounded into the Integer field.
        ' A pen of 3 therefore shifts the box by 2 (1.5 rounded to even), where mode 6's integer
        ' division shifts it by 1.
        r.X = ri.X + pensize / 2
        r.Y = ri.Y + pensize / 2
        ' Width and height shrink by the full pen width so the stroke stays inside ri. A box of
        ' 100 by 50 with a pen of 4 gives a path box of 96 by 46.
        r.Width = ri.Width - pensize
        r.Height = ri.Height - pensize
        RoRectDrawPath.StartFigure()
        RoRectDrawPath.AddArc(New Rectangle(r.X, r.Y, 0.2F * r.Width, 0.2F * r.Height), 180, 90)
        RoRectDrawPath.AddArc(New Rectangle(r.X + 0.8F * r.Width, r.Y, 0.2F * r.Width, 0.2F * r.Height), 270, 90)
        RoRectDrawPath.AddLine(New Point(r.X + r.Width, r.Y + 0.1F * r.Height), New Point(r.X + r.Width, r.Y + 0.9F * r.Height))
        RoRectDrawPath.AddArc(New Rectangle(r.X + 0.8F * r.Width, r.Y + 0.8F * r.Height, 0.2F * r.Width, 0.2F * r.Height), 0, 90)
        RoRectDrawPath.AddLine(New Point(r.X + 0.8F * r.Width, r.Y + r.Height), New Point(r.X + 0.2F * r.Width, r.Y + r.Height))
        RoRectDrawPath.AddArc(New Rectangle(r.X, r.Y + 0.8F * r.Height, 0.2F * r.Width, 0.2F * r.Height), 90, 90)
        RoRectDrawPath.AddLine(New Point(r.X, r.Y + 0.8F * r.Height), New Point(r.X, r.Y + 0.2F * r.Height))
        RoRectDrawPath.CloseFigure()
    End Function

End Module
