' Paints a shape or the text of MainForm.EdFM into a rectangle with a two-colour gradient. A
' numeric style index chooses the gradient layout and a numeric drawing type chooses the shape.
' GradPath builds either one LinearGradientBrush over r, or one to four PathGradientBrush objects
' over regions of r. It then passes each brush to the same run of typ tests, which stroke or fill
' the shape. The module-level PenSize, pPoly and MainForm.EdFM, and the RoRectDrawPath and
' RoRectFillPath helpers, supply the pen width, polygon points, text and path geometry, so they
' must be ready before a call. Nothing is returned; all output goes to the Graphics passed in.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing

Partial Module Module1

    ''' <summary>
    ''' index picks the gradient layout and is handled for 0 to 20; any other value draws nothing.
    ''' typ picks what is painted: 0 a diagonal line, 1 a rectangle outline, 2 an ellipse outline, 3
    ''' the RoRectDrawPath outline, 9 the pPoly outline, 10 a fill of the gradient region, 12 the
    ''' EdFM text, 20 a filled ellipse, 30 a fill of RoRectFillPath and 90 a filled pPoly. Any other
    ''' typ builds the brushes but paints nothing. c1 and c2 are the two gradient colours and r is
    ''' the target area in the Graphics' coordinates.
    ''' </summary>
    Public Sub GradPath(ByVal g As Graphics, ByVal index As Integer, ByVal c1 As Color, ByVal c2 As Color, ByVal r As RectangleF, ByVal typ As Integer)

        ' pb is used by every path-gradient style. pc, pd and pe are filled only by the split
        ' styles: 4 and 5 use pc, and 13 and 19 use pc, pd and pe. The linear styles use none of
        ' them. All four are new on every call, so figures never carry over from one call to the
        ' next.
        Dim pb As Drawing2D.GraphicsPath
        pb = New GraphicsPath
        Dim pc As Drawing2D.GraphicsPath
        pc = New GraphicsPath
        Dim pd As Drawing2D.GraphicsPath
        pd = New GraphicsPath
        Dim pe As Drawing2D.GraphicsPath
        pe = New GraphicsPath
        ' A zero width or height skips the whole routine, because every brush is sized from r; a
        ' LinearGradientBrush over a rectangle with a zero side is refused by GDI+. Negative sizes
        ' pass this test. And evaluates both sides, which does no harm here because neither side
        ' has side effects.
        If r.Width <> 0 And r.Height <> 0 Then
            ' Cases are matched by value, so their textual order (6 sits after 17) does not
            ' matter. Inside each case, every brush gets the same run of typ tests; a new drawing
            ' type has to be added to every one of those runs.
            Select Case index
                ' Style 0: the whole rectangle is the gradient region, with c1 at a centre placed
                ' on the bottom-left corner.
                Case 0
                    ' The three chained AddLine calls make one open figure: top-left, top-right,
                    ' bottom-right, bottom-left. PathGradientBrush treats its boundary as closed,
                    ' so the fourth edge is implied. The points are Integer Point values, so VB
                    ' rounds each Single coordinate to a whole pixel using round-half-to-even; an
                    ' X of 10.5 becomes 10 and 11.5 becomes 12.
                    pb.AddLine(New Point(r.X, r.Y), New Point(r.X + r.Width, r.Y))
                    pb.AddLine(New Point(r.X + r.Width, r.Y), New Point(r.X + r.Width, r.Y + r.Height))
                    pb.AddLine(New Point(r.X + r.Width, r.Y + r.Height), New Point(r.X, r.Y + r.Height))
                    ' A PathGradientBrush only paints pixels inside its boundary. Any part of a
                    ' line, text or pPoly polygon that falls outside pb is left unpainted rather
                    ' than coloured.
                    Dim pgb As New Drawing2D.PathGradientBrush(pb)
                    pgb.CenterColor = c1

                    ' The centre sits on a corner, not in the middle, so colour sweeps outward
                    ' from the bottom-left. With surround colours c1 then c2, the first boundary
                    ' point (top-left) and the centre are both c1. The remaining points take the
                    ' last colour, c2, so the left side stays near c1 and fades to c2 toward the
                    ' right-hand corners.
                    pgb.CenterPoint = New PointF(r.X, r.Y + r.Height)
                    ' Two surround colours are enough, because GDI+ repeats the last entry for the
                    ' remaining boundary points. Supplying more colours than the path has points
                    ' is refused.
                    Dim cs(1) As Color
                    cs(0) = c1
                    cs(1) = c2
                    pgb.SurroundColors = cs
                    ' Each typ test is a separate If. typ holds one value, so at most one of them
                    ' paints. The pen is built on the gradient brush with width PenSize, so a
                    ' stroke takes whatever gradient colour lies beneath each of its pixels. This
                    ' line runs from the top-left corner to the bottom-right corner.
                    If typ = 0 Then g.DrawLine(New Pen(pgb, PenSize), r.X, r.Y, r.X + r.Width, r.Y + r.Height)
                    ' The outline is inset by PenSize \ 2 and shrunk by PenSize so the stroke,
                    ' centred on the outline, stays inside r. Example: with PenSize 4 and r at
                    ' (10,10) with size 100x60, the rectangle is drawn at (12,12) with size 96x56.
                    ' The stroke then spans x 10 to 110, which is exactly r.
                    If typ = 1 Then g.DrawRectangle(New Pen(pgb, PenSize), r.X + PenSize \ 2, r.Y + PenSize \ 2, r.Width - PenSize, r.Height - PenSize)
                    ' typ 10 fills the brush's own region pb. In this style that region is the
                    ' whole rectangle; in the split styles each brush fills only its part.
                    If typ = 10 Then g.FillPath(pgb, pb)
                    ' DrawString lays the text out inside r, wrapping it at r's width. With the
                    ' default format it is clipped to r, and each glyph takes the gradient colour
                    ' at its position.
                    If typ = 12 Then g.DrawString(MainForm.EdFM.Text, MainForm.EdFM.Font, pgb, r)
                    ' The ellipse outline uses the same inset as the rectangle outline, so its
                    ' stroke stays within r. typ 20 fills the ellipse at r's full size because a
                    ' fill has no stroke width to allow for.
                    If typ = 2 Then g.DrawEllipse(New Pen(pgb, PenSize), r.X + PenSize \ 2, r.Y + PenSize \ 2, r.Width - PenSize, r.Height - PenSize)
                    If typ = 20 Then g.FillEllipse(pgb, r.X, r.Y, r.Width, r.Height)
                    ' pPoly is a module-level point set and is not derived from r. Where it
                    ' extends past the gradient region, a path brush leaves those parts unpainted.
                    If typ = 9 Then g.DrawPolygon(New Pen(pgb, PenSize), pPoly)
                    If typ = 90 Then g.FillPolygon(pgb, pPoly)
                    ' RoRectDrawPath is given PenSize as well as r, while the fill variant on typ
                    ' 30 is given only r.
                    If typ = 3 Then g.DrawPath(New Pen(pgb, PenSize), RoRectDrawPath(PenSize, r))
                    If typ = 30 Then g.FillPath(pgb, RoRectFillPath(r))

                ' Style 1 is style 0 with the colours swapped: c2 sits at the bottom-left centre
                ' and the top-left point, and c1 is at the other corners.
                Case 1
                    pb.AddLine(New Point(r.X, r.Y), New Point(r.X + r.Width, r.Y))
                    pb.AddLine(New Point(r.X + r.Width, r.Y), New Point(r.X + r.Width, r.Y + r.Height))
                    pb.AddLine(New Point(r.X + r.Width, r.Y + r.Height), New Point(r.X, r.Y + r.Height))
                    Dim pgb1 As New Drawing2D.PathGradientBrush(pb)
                    pgb1.CenterColor = c2
                    pgb1.CenterPoint = New PointF(r.X, r.Y + r.Height)
                    Dim cs1(1) As Color
                    cs1(0) = c2
                    cs1(1) = c1
                    pgb1.SurroundColors = cs1
                    If typ = 0 Then g.DrawLine(New Pen(pgb1, PenSize), r.X, r.Y, r.X + r.Width, r.Y + r.Height)
                    If typ = 1 Then g.DrawRectangle(New Pen(pgb1, PenSize), r.X + PenSize \ 2, r.Y + PenSize \ 2, r.Width - PenSize, r.Height - PenSize)
                    If typ = 10 Then g.FillPath(pgb1, pb)
                    If typ = 12 Then g.DrawString(MainForm.EdFM.Text, MainForm.EdFM.Font, pgb1, r)
                    If typ = 2 Then g.DrawEllipse(New Pen(pgb1, PenSize), r.X + PenSize \ 2, r.Y + PenSize \ 2, r.Width - PenSize, r.Height - PenSize)
                    If typ = 20 Then g.FillEllipse(pgb1, r.X, r.Y, r.Width, r.Height)
                    If typ = 9 Then g.DrawPolygon(New Pen(pgb1, PenSize), pPoly)
                    If typ = 90 Then g.FillPolygon(pgb1, pPoly)
                    If typ = 3 Then g.DrawPath(New Pen(pgb1, PenSize), RoRectDrawPath(PenSize, r))
                    If typ = 30 Then g.FillPath(pgb1, RoRectFillPath(r))

                ' Style 2 is a vertical linear gradient: c2 along the top edge of r and c1 along
                ' the bottom. No path is built.
                Case 2
                    ' A LinearGradientBrush tiles its band by default. A pPoly or text that
                    ' reaches beyond r's top or bottom therefore sees the gradient repeat instead
                    ' of stopping at one colour.
                    Dim lgb2 As New Drawing2D.LinearGradientBrush(r, c2, c1, Drawing2D.LinearGradientMode.Vertical)
                    If typ = 0 Then g.DrawLine(New Pen(lgb2, PenSize), r.X, r.Y, r.X + r.Width, r.Y + r.Height)
                    If typ = 1 Then g.DrawRectangle(New Pen(lgb2, PenSize), r.X + PenSize \ 2, r.Y + PenSize \ 2, r.Width - PenSize, r.Height - PenSize)
                    ' With no boundary path, typ 10 fills r itself.
                    If typ = 10 Then g.FillRectangle(lgb2, r)
                    If typ = 12 Then g.DrawString(MainForm.EdFM.Text, MainForm.EdFM.Font, lgb2, r)
                    If typ = 2 Then g.DrawEllipse(New Pen(lgb2, PenSize), r.X + PenSize \ 2, r.Y + PenSize \ 2, r.Width - PenSize, r.Height - PenSize)
                    If typ = 20 Then g.FillEllipse(lgb2, r.X, r.Y, r.Width, r.Height)
                    If typ = 9 Then g.DrawPolygon(New Pen(lgb2, PenSize), pPoly)
                    If typ = 90 Then g.FillPolygon(lgb2, pPoly)
                    If typ = 3 Then g.DrawPath(New Pen(lgb2, PenSize), RoRectDrawPath(PenSize, r))
                    If typ = 30 Then g.FillPath(lgb2, RoRectFillPath(r))

                ' Style 3 is style 2 reversed, running from c1 at the top to c2 at the bottom.
                Case 3
                    Dim lgb3 As New Drawing2D.LinearGradientBrush(r, c1, c2, Drawing2D.LinearGradientMode.Vertical)
                    If typ = 0 Then g.DrawLine(New Pen(lgb3, PenSize), r.X, r.Y, r.X + r.Width, r.Y + r.Height)
                    If typ = 1 Then g.DrawRectangle(New Pen(lgb3, PenSize), r.X + PenSize \ 2, r.Y + PenSize \ 2, r.Width - PenSize, r.Height - PenSize)
                    If typ = 10 Then g.FillRectangle(lgb3, r)
                    If typ = 12 Then g.DrawString(MainForm.EdFM.Text, MainForm.EdFM.Font, lgb3, r)
                    If typ = 2 Then g.DrawEllipse(New Pen(lgb3, PenSize), r.X + PenSize \ 2, r.Y + PenSize \ 2, r.Width - PenSize, r.Height - PenSize)
                    If typ = 20 Then g.FillEllipse(lgb3, r.X, r.Y, r.Width, r.Height)
                    If typ = 9 Then g.DrawPolygon(New Pen(lgb3, PenSize), pPoly)
                    If typ = 90 Then g.FillPolygon(lgb3, pPoly)
                    If typ = 3 Then g.DrawPath(New Pen(lgb3, PenSize), RoRectDrawPath(PenSize, r))
                    If typ = 30 Then g.FillPath(lgb3, RoRectFillPath(r))

                ' Style 4 splits r into a top half (pb) and a bottom half (pc). Both brushes share
                ' one centre, the midpoint of the right edge, and that centre takes c2. Example:
                ' for r at (0,0) with size 100x50, the halves meet at y 25 and both centres are at
                ' (100,25).
                Case 4
                    ' The figure starts at the left-edge midpoint, so that point takes the first
                    ' surround colour, c2. The top corners and the right midpoint fall back to c1.
                    ' Because the height is divided with /, an odd height such as 51 gives 25.5,
                    ' which the Point rounds to 26.
                    pb.AddLine(New Point(r.X, r.Y + (r.Height / 2)), New Point(r.X, r.Y))
                    pb.AddLine(New Point(r.X, r.Y), New Point(r.X + r.Width, r.Y))
                    pb.AddLine(New Point(r.X + r.Width, r.Y), New Point(r.X + r.Width, r.Y + r.Height / 2))
                    Dim pgb4 As New Drawing2D.PathGradientBrush(pb)
                    pgb4.CenterColor = c2
                    pgb4.CenterPoint = New PointF(r.X + r.Width, r.Y + (r.Height / 2))
                    Dim cs4(1) As Color
                    cs4(0) = c2
                    cs4(1) = c1
                    pgb4.SurroundColors = cs4
                    ' This brush only covers the top half, so each typ here paints just the upper
                    ' part of the shape. The matching block for pgc5 below paints the lower part,
                    ' and the two passes together cover r.
                    If typ = 0 Then g.DrawLine(New Pen(pgb4, PenSize), r.X, r.Y, r.X + r.Width, r.Y + r.Height)
                    If typ = 1 Then g.DrawRectangle(New Pen(pgb4, PenSize), r.X + PenSize \ 2, r.Y + PenSize \ 2, r.Width - PenSize, r.Height - PenSize)
                    ' typ 10 fills only the top half here; the fill of pc below completes the
                    ' rectangle.
                    If typ = 10 Then g.FillPath(pgb4, pb)
                    If typ = 12 Then g.DrawString(MainForm.EdFM.Text, MainForm.EdFM.Font, pgb4, r)
                    If typ = 2 Then g.DrawEllipse(New Pen(pgb4, PenSize), r.X + PenSize \ 2, r.Y + PenSize \ 2, r.Width - PenSize, r.Height - PenSize)
                    If typ = 20 Then g.FillEllipse(pgb4, r.X, r.Y, r.Width, r.Height)
                    If typ = 9 Then g.DrawPolygon(New Pen(pgb4, PenSize), pPoly)
                    If typ = 90 Then g.FillPolygon(pgb4, pPoly)
                    If typ = 3 Then g.DrawPath(New Pen(pgb4, PenSize), RoRectDrawPath(PenSize, r))
                    If typ = 30 Then g.FillPath(pgb4, RoRectFillPath(r))

                    ' The bottom half also starts at the left midpoint, so its colouring mirrors
                    ' the top half about the split line.
                    pc.AddLine(New Point(r.X, r.Y + (r.Height / 2)), New Point(r.X + r.Width, r.Y + (r.Height / 2)))
                    pc.AddLine(New Point(r.X + r.Width, r.Y + (r.Height / 2)), New Point(r.X + r.Width, r.Y + r.Height))
                    pc.AddLine(New Point(r.X + r.Width, r.Y + r.Height), New Point(r.X, r.Y + r.Height))
                    Dim pgc5 As New Drawing2D.PathGradientBrush(pc)
                    pgc5.CenterColor = c2
                    ' This is the same centre point as pgb4, so both halves brighten toward the
                    ' same spot on the right edge.
                    pgc5.CenterPoint = New PointF(r.X + r.Width, r.Y + (r.Height / 2))
                    Dim cs5(1) As Color
                    cs5(0) = c2
                    cs5(1) = c1
                    pgc5.SurroundColors = cs5
                    ' Drawn after the top-half block, so along the shared midline this brush's
                    ' pixels land on top of those already painted.
                    If typ = 0 Then g.DrawLine(New Pen(pgc5, PenSize), r.X, r.Y, r.X + r.Width, r.Y + r.Height)
                    If typ = 1 Then g.DrawRectangle(New Pen(pgc5, PenSize), r.X + PenSize \ 2, r.Y + PenSize \ 2, r.Width - PenSize, r.Height - PenSize)
                    If typ = 10 Then g.FillPath(pgc5, pc)
                    If typ = 12 Then g.DrawString(MainForm.EdFM.Text, MainForm.EdFM.Font, pgc5, r)
                    If typ = 2 Then g.DrawEllipse(New Pen(pgc5, PenSize), r.X + PenSize \ 2, r.Y + PenSize \ 2, r.Width - PenSize, r.Height - PenSize)
                    If typ = 20 Then g.FillEllipse(pgc5, r.X, r.Y, r.Width, r.Height)
                    If typ = 9 Then g.DrawPolygon(New Pen(pgc5, PenSize), pPoly)
                    If typ = 90 Then g.FillPolygon(pgc5, pPoly)
                    If typ = 3 Then g.DrawPath(New Pen(pgc5, PenSize), RoRectDrawPath(PenSize, r))
                    If typ = 30 Then g.FillPath(pgc5, RoRectFillPath(r))

                ' Style 5 splits r into a left half (pb) and a right half (pc). Each half has c1
                ' at a centre on its outer bottom corner. Example: for r at (0,0) with size
                ' 100x50, the split is at x 50, with centres at (0,50) and (100,50).
                Case 5
                    pb.AddLine(New Point(r.X, r.Y), New Point(r.X + r.Width / 2, r.Y))
                    pb.AddLine(New Point(r.X + r.Width / 2, r.Y), New Point(r.X + r.Width \ 2, r.Y + r.Height))
                    pb.AddLine(New Point(r.X + r.Width / 2, r.Y + r.Height), New Point(r.X, r.Y + r.Height))

                    Dim pgb6 As New Drawing2D.PathGradientBrush(pb)
                    pgb6.CenterColor = c1
                    ' The centre is the bottom-left corner of r and the first boundary point is
                    ' the top-left. Both are c1, so the left edge of the left half is c1 and its
                    ' inner edge fades toward c2.
                    pgb6.CenterPoint = New PointF(r.X, r.Y + r.Height)
                    Dim cs6(1) As Color
                    cs6(0) = c1
                    cs6(1) = c2
                    pgb6.SurroundColors = cs6
                    If typ = 0 Then g.DrawLine(New Pen(pgb6, PenSize), r.X, r.Y, r.X + r.Width, r.Y + r.Height)
                    If typ = 1 Then g.DrawRectangle(New Pen(pgb6, PenSize), r.X + PenSize \ 2, r.Y + PenSize \ 2, r.Width - PenSize, r.Height - PenSize)
                    If typ = 10 Then g.FillPath(pgb6, pb)
                    If typ = 12 Then g.DrawString(MainForm.EdFM.Text, MainForm.EdFM.Font, pgb6, r)
                    If typ = 2 Then g.DrawEllipse(New Pen(pgb6, PenSize), r.X + PenSize \ 2, r.Y + PenSize \ 2, r.Width - PenSize, r.Height - PenSize)
                    If typ = 20 Then g.FillEllipse(pgb6, r.X, r.Y, r.Width, r.Height)
                    If typ = 9 Then g.DrawPolygon(New Pen(pgb6, PenSize), pPoly)
                    If typ = 90 Then g.FillPolygon(pgb6, pPoly)
                    If typ = 3 Then g.DrawPath(New Pen(pgb6, PenSize), RoRectDrawPath(PenSize, r))
                    If typ = 30 Then g.FillPath(pgb6, RoRectFillPath(r))

                    ' The right half is traced from the top-right corner inward, so its outer edge
                    ' takes c1, mirroring the left half.
                    pc.AddLine(New Point(r.X + r.Width, r.Y), New Point(r.X + (r.Width / 2), r.Y))
                    pc.AddLine(New Point(r.X + (r.Width / 2), r.Y), New Point(r.X + (r.Width / 2), r.Y + r.Height))
                    pc.AddLine(New Point(r.X + (r.Width / 2), r.Y + r.Height), New Point(r.X + r.Width, r.Y + r.Height))
                    Dim pgc6 As New Drawing2D.PathGradientBrush(pc)
                    pgc6.CenterColor = c1
                    ' The centre is the bottom-right corner, the mirror of pgb6's bottom-left.
                    pgc6.CenterPoint = New PointF(r.X + r.Width, r.Y + r.Height)
                    Dim cs66(1) As Color
                    cs66(0) = c1
                    cs66(1) = c2
                    pgc6.SurroundColors = cs66
                    ' Only the part of each shape in the right half is painted here; the left half
                    ' was painted by the pgb6 block above.
                    If typ = 0 Then g.DrawLine(New Pen(pgc6, PenSize), r.X, r.Y, r.X + r.Width, r.Y + r.Height)
                    If typ = 1 Then g.DrawRectangle(New Pen(pgc6, PenSize), r.X + PenSize \ 2, r.Y + PenSize \ 2, r.Width - PenSize, r.Height - PenSize)
                    If typ = 10 Then g.FillPath(pgc6, pc)
                    If typ = 12 Then g.DrawString(MainForm.EdFM.Text, MainForm.EdFM.Font, pgc6, r)
                    If typ = 2 Then g.DrawEllipse(New Pen(pgc6, PenSize), r.X + PenSize \ 2, r.Y + PenSize \ 2, r.Width - PenSize, r.Height - PenSize)
                    If typ = 20 Then g.FillEllipse(pgc6, r.X, r.Y, r.Width, r.Height)
                    If typ = 9 Then g.DrawPolygon(New Pen(pgc6, PenSize), pPoly)
                    If typ = 90 Then g.FillPolygon(pgc6, pPoly)
                    If typ = 3 Then g.DrawPath(New Pen(pgc6, PenSize), RoRectDrawPath(PenSize, r))
                    If typ = 30 Then g.FillPath(pgc6, RoRectFillPath(r))

                ' Style 7 is a ForwardDiagonal linear gradient, which runs from the top-left
                ' corner of r to the bottom-right, here from c2 to c1.
                Case 7
                    Dim lgb7 As New Drawing2D.LinearGradientBrush(r, c2, c1, Drawing2D.LinearGradientMode.ForwardDiagonal)
                    If typ = 0 Then g.DrawLine(New Pen(lgb7, PenSize), r.X, r.Y, r.X + r.Width, r.Y + r.Height)
                    If typ = 1 Then g.DrawRectangle(New Pen(lgb7, PenSize), r.X + PenSize \ 2, r.Y + PenSize \ 2, r.Width - PenSize, r.Height - PenSize)
                    If typ = 10 Then g.FillRectangle(lgb7, r)
                    If typ = 12 Then g.DrawString(MainForm.EdFM.Text, MainForm.EdFM.Font, lgb7, r)
                    If typ = 2 Then g.DrawEllipse(New Pen(lgb7, PenSize), r.X + PenSize \ 2, r.Y + PenSize \ 2, r.Width - PenSize, r.Height - PenSize)
                    If typ = 20 Then g.FillEllipse(lgb7, r.X, r.Y, r.Width, r.Height)
                    If typ = 9 Then g.DrawPolygon(New Pen(lgb7, PenSize), pPoly)
                    If typ = 90 Then g.FillPolygon(lgb7, pPoly)
                    If typ = 3 Then g.DrawPath(New Pen(lgb7, PenSize), RoRectDrawPath(PenSize, r))
                    If typ = 30 Then g.FillPath(lgb7, RoRectFillPath(r))

                ' Style 8 is a BackwardDiagonal linear gradient, which runs from the top-right
                ' corner to the bottom-left, here from c2 to c1.
                Case 8
                    Dim lgb8 As New Drawing2D.LinearGradientBrush(r, c2, c1, Drawing2D.LinearGradientMode.BackwardDiagonal)
                    If typ = 0 Then g.DrawLine(New Pen(lgb8, PenSize), r.X, r.Y, r.X + r.Width, r.Y + r.Height)
                    If typ = 1 Then g.DrawRectangle(New Pen(lgb8, PenSize), r.X + PenSize \ 2, r.Y + PenSize \ 2, r.Width - PenSize, r.Height - PenSize)
                    If typ = 10 Then g.FillRectangle(lgb8, r)
                    If typ = 12 Then g.DrawString(MainForm.EdFM.Text, MainForm.EdFM.Font, lgb8, r)
                    If typ = 2 Then g.DrawEllipse(New Pen(lgb8, PenSize), r.X + PenSize \ 2, r.Y + PenSize \ 2, r.Width - PenSize, r.Height - PenSize)
                    If typ = 20 Then g.FillEllipse(lgb8, r.X, r.Y, r.Width, r.Height)
                    If typ = 9 Then g.DrawPolygon(New Pen(lgb8, PenSize), pPoly)
                    If typ = 90 Then g.FillPolygon(lgb8, pPoly)
                    If typ = 3 Then g.DrawPath(New Pen(lgb8, PenSize), RoRectDrawPath(PenSize, r))
                    If typ = 30 Then g.FillPath(lgb8, RoRectFillPath(r))

                ' Style 9 traces the full rectangle as a closed loop from the top-left, with extra
                ' points at the right and bottom midpoints. Only the first point takes c2; every
                ' other boundary point takes c1.
                Case 9
                    ' This zero-length line fixes the figure's first point at the top-left, so the
                    ' next segment continues from there.
                    pb.AddLine(New Point(r.X, r.Y), New Point(r.X, r.Y))
                    pb.AddLine(New Point(r.X, r.Y), New Point(r.X + r.Width, r.Y))
                    pb.AddLine(New Point(r.X + r.Width, r.Y), New Point(r.X + r.Width, r.Y + r.Height \ 2))
                    pb.AddLine(New Point(r.X + r.Width, r.Y + r.Height \ 2), New Point(r.X + r.Width, r.Y + r.Height))

                    pb.AddLine(New Point(r.X + r.Width, r.Y + r.Height), New Point(r.X + r.Width \ 2, r.Y + r.Height))
                    pb.AddLine(New Point(r.X + r.Width \ 2, r.Y + r.Height), New Point(r.X, r.Y + r.Height))
                    pb.AddLine(New Point(r.X, r.Y + r.Height), New Point(r.X, r.Y))

                    Dim pgb9 As New Drawing2D.PathGradientBrush(pb)
                    pgb9.CenterColor = c2
                    ' The c2 centre sits at 80% across and 80% down. For r at (0,0) with size
                    ' 100x50 it lands at (80,40), so the highlight leans toward the bottom-right.
                    ' 0.8 is a Double, so the sum is narrowed to Single for PointF.
                    pgb9.CenterPoint = New PointF(r.X + r.Width * 0.8, r.Y + r.Height * 0.8)
                    Dim cs9(1) As Color
                    cs9(0) = c2
                    cs9(1) = c1
                    pgb9.SurroundColors = cs9
                    If typ = 0 Then g.DrawLine(New Pen(pgb9, PenSize), r.X, r.Y, r.X + r.Width, r.Y + r.Height)
                    If typ = 1 Then g.DrawRectangle(New Pen(pgb9, PenSize), r.X + PenSize \ 2, r.Y + PenSize \ 2, r.Width - PenSize, r.Height - PenSize)
                    If typ = 10 Then g.FillPath(pgb9, pb)
                    If typ = 12 Then g.DrawString(MainForm.EdFM.Text, MainForm.EdFM.Font, pgb9, r)
                    If typ = 2 Then g.DrawEllipse(New Pen(pgb9, PenSize), r.X + PenSize \ 2, r.Y + PenSize \ 2, r.Width - PenSize, r.Height - PenSize)
                    If typ = 20 Then g.FillEllipse(pgb9, r.X, r.Y, r.Width, r.Height)
                    If typ = 9 Then g.DrawPolygon(New Pen(pgb9, PenSize), pPoly)
                    If typ = 90 Then g.FillPolygon(pgb9, pPoly)
                    If typ = 3 Then g.DrawPath(New Pen(pgb9, PenSize), RoRectDrawPath(PenSize, r))
                    If typ = 30 Then g.FillPath(pgb9, RoRectFillPath(r))

                ' Style 10 is the same loop as style 9, traced from the bottom-left corner
                ' instead.
                Case 10
                    pb.AddLine(New Point(r.X, r.Y + r.Height), New Point(r.X, r.Y + r.Height))
                    pb.AddLine(New Point(r.X, r.Y + r.Height), New Point(r.X + r.Width, r.Y + r.Height))
                    pb.AddLine(New Point(r.X + r.Width, r.Y + r.Height), New Point(r.X + r.Width, r.Y + r.Height \ 2))
                    pb.AddLine(New Point(r.X + r.Width, r.Y + r.Height \ 2), New Point(r.X + r.Width, r.Y))

                    pb.AddLine(New Point(r.X + r.Width, r.Y), New Point(r.X + r.Width \ 2, r.Y))
                    pb.AddLine(New Point(r.X + r.Width \ 2, r.Y), New Point(r.X, r.Y))
                    pb.AddLine(New Point(r.X, r.Y), New Point(r.X, r.Y + r.Height))

                    Dim pgb10 As New Drawing2D.PathGradientBrush(pb)
                    pgb10.CenterColor = c2
                    ' The centre sits at 20% across and 80% down: (20,40) for r at (0,0) with size
                    ' 100x50, leaning toward the bottom-left.
                    pgb10.CenterPoint = New PointF(r.X + 0.2F * r.Width, r.Y + 0.8F * r.Height)
                    Dim cs10(1) As Color
                    cs10(0) = c2
                    cs10(1) = c1
                    pgb10.SurroundColors = cs10
                    If typ = 0 Then g.DrawLine(New Pen(pgb10, PenSize), r.X, r.Y, r.X + r.Width, r.Y + r.Height)
                    If typ = 1 Then g.DrawRectangle(New Pen(pgb10, PenSize), r.X + PenSize \ 2, r.Y + PenSize \ 2, r.Width - PenSize, r.Height - PenSize)
                    If typ = 10 Then g.FillPath(pgb10, pb)
                    If typ = 12 Then g.DrawString(MainForm.EdFM.Text, MainForm.EdFM.Font, pgb10, r)
                    If typ = 2 Then g.DrawEllipse(New Pen(pgb10, PenSize), r.X + PenSize \ 2, r.Y + PenSize \ 2, r.Width - PenSize, r.Height - PenSize)
                    If typ = 20 Then g.FillEllipse(pgb10, r.X, r.Y, r.Width, r.Height)
                    If typ = 9 Then g.DrawPolygon(New Pen(pgb10, PenSize), pPoly)
                    If typ = 90 Then g.FillPolygon(pgb10, pPoly)
                    If typ = 3 Then g.DrawPath(New Pen(pgb10, PenSize), RoRectDrawPath(PenSize, r))
                    If typ = 30 Then g.FillPath(pgb10, RoRectFillPath(r))

                ' Style 11 uses the full rectangle traced from the bottom-left corner. Its c2
                ' centre is on the top-right corner, so colour sweeps from that corner toward c1
                ' at the others.
                Case 11
                    pb.AddLine(New Point(r.X, r.Y + r.Height), New Point(r.X, r.Y))
                    pb.AddLine(New Point(r.X, r.Y), New Point(r.X + r.Width, r.Y))
                    pb.AddLine(New Point(r.X + r.Width, r.Y), New Point(r.X + r.Width, r.Y + r.Height))

                    Dim pgb11 As New Drawing2D.PathGradientBrush(pb)
                    pgb11.CenterColor = c2
                    pgb11.CenterPoint = New PointF(r.X + r.Width, r.Y)
                    Dim cs11(1) As Color
                    cs11(0) = c2
                    cs11(1) = c1
                    pgb11.SurroundColors = cs11
                    If typ = 0 Then g.DrawLine(New Pen(pgb11, PenSize), r.X, r.Y, r.X + r.Width, r.Y + r.Height)
                    If typ = 1 Then g.DrawRectangle(New Pen(pgb11, PenSize), r.X + PenSize \ 2, r.Y + PenSize \ 2, r.Width - PenSize, r.Height - PenSize)
                    If typ = 10 Then g.FillPath(pgb11, pb)
                    If typ = 12 Then g.DrawString(MainForm.EdFM.Text, MainForm.EdFM.Font, pgb11, r)
                    If typ = 2 Then g.DrawEllipse(New Pen(pgb11, PenSize), r.X + PenSize \ 2, r.Y + PenSize \ 2, r.Width - PenSize, r.Height - PenSize)
                    If typ = 20 Then g.FillEllipse(pgb11, r.X, r.Y, r.Width, r.Height)
                    If typ = 9 Then g.DrawPolygon(New Pen(pgb11, PenSize), pPoly)
                    If typ = 90 Then g.FillPolygon(pgb11, pPoly)
                    If typ = 3 Then g.DrawPath(New Pen(pgb11, PenSize), RoRectDrawPath(PenSize, r))
                    If typ = 30 Then g.FillPath(pgb11, RoRectFillPath(r))

                ' Style 12 uses the same outline as style 0, but the c2 centre is on the
                ' bottom-right corner and c1 fills the remaining boundary points.
                Case 12
                    pb.AddLine(New Point(r.X, r.Y), New Point(r.X + r.Width, r.Y))
                    pb.AddLine(New Point(r.X + r.Width, r.Y), New Point(r.X + r.Width, r.Y + r.Height))
                    pb.AddLine(New Point(r.X + r.Width, r.Y + r.Height), New Point(r.X, r.Y + r.Height))

                    Dim pgb12 As New Drawing2D.PathGradientBrush(pb)
                    pgb12.CenterColor = c2
                    ' This corner centre gives the bottom-right corner c2 and fades toward the
                    ' other corners, while the first boundary point, the top-left, stays c2.
                    pgb12.CenterPoint = New PointF(r.X + r.Width, r.Y + r.Height)
                    Dim cs12(1) As Color
                    cs12(0) = c2
                    cs12(1) = c1
                    pgb12.SurroundColors = cs12
                    If typ = 0 Then g.DrawLine(New Pen(pgb12, PenSize), r.X, r.Y, r.X + r.Width, r.Y + r.Height)
                    If typ = 1 Then g.DrawRectangle(New Pen(pgb12, PenSize), r.X + PenSize \ 2, r.Y + PenSize \ 2, r.Width - PenSize, r.Height - PenSize)
                    If typ = 10 Then g.FillPath(pgb12, pb)
                    If typ = 12 Then g.DrawString(MainForm.EdFM.Text, MainForm.EdFM.Font, pgb12, r)
                    If typ = 2 Then g.DrawEllipse(New Pen(pgb12, PenSize), r.X + PenSize \ 2, r.Y + PenSize \ 2, r.Width - PenSize, r.Height - PenSize)
                    If typ = 20 Then g.FillEllipse(pgb12, r.X, r.Y, r.Width, r.Height)
                    If typ = 9 Then g.DrawPolygon(New Pen(pgb12, PenSize), pPoly)
                    If typ = 90 Then g.FillPolygon(pgb12, pPoly)
                    If typ = 3 Then g.DrawPath(New Pen(pgb12, PenSize), RoRectDrawPath(PenSize, r))
                    If typ = 30 Then g.FillPath(pgb12, RoRectFillPath(r))

                ' Style 13 splits r into four quadrants, each with its own brush and a centre on
                ' an outer edge. pb is the top-left quadrant, pc the bottom-right, pd the
                ' top-right and pe the bottom-left. For r at (0,0) with size 100x50, the splits
                ' are at x 50 and y 25.
                Case 13
                    ' The \ operator converts the Single to a whole number before dividing, so a
                    ' height of 51 gives 25 here. The / operator used in other styles gives 25.5,
                    ' which the Point rounds to 26.
                    pb.AddLine(New Point(r.X, r.Y + r.Height \ 2), New Point(r.X, r.Y))
                    pb.AddLine(New Point(r.X, r.Y), New Point(r.X + r.Width \ 2, r.Y))
                    pb.AddLine(New Point(r.X + r.Width \ 2, r.Y), New Point(r.X + r.Width \ 2, r.Y + r.Height \ 2))

                    Dim pgb13 As New Drawing2D.PathGradientBrush(pb)
                    pgb13.CenterColor = c2
                    ' The top-left quadrant is centred on the top edge at the split column, (50,0)
                    ' in the 100x50 example, so it brightens toward the top middle of r.
                    pgb13.CenterPoint = New PointF(r.X + r.Width \ 2, r.Y)
                    Dim cs13(1) As Color
                    cs13(0) = c2
                    cs13(1) = c1
                    pgb13.SurroundColors = cs13
                    ' Each quadrant block paints only the part of the shape inside its own
                    ' quadrant. The four blocks run in order top-left, bottom-right, top-right,
                    ' bottom-left, and later ones land on top along shared seams.
                    If typ = 0 Then g.DrawLine(New Pen(pgb13, PenSize), r.X, r.Y, r.X + r.Width, r.Y + r.Height)
                    If typ = 1 Then g.DrawRectangle(New Pen(pgb13, PenSize), r.X + PenSize \ 2, r.Y + PenSize \ 2, r.Width - PenSize, r.Height - PenSize)
                    If typ = 10 Then g.FillPath(pgb13, pb)
                    If typ = 12 Then g.DrawString(MainForm.EdFM.Text, MainForm.EdFM.Font, pgb13, r)
                    If typ = 2 Then g.DrawEllipse(New Pen(pgb13, PenSize), r.X + PenSize \ 2, r.Y + PenSize \ 2, r.Width - PenSize, r.Height - PenSize)
                    If typ = 20 Then g.FillEllipse(pgb13, r.X, r.Y, r.Width, r.Height)
                    If typ = 9 Then g.DrawPolygon(New Pen(pgb13, PenSize), pPoly)
                    If typ = 90 Then g.FillPolygon(pgb13, pPoly)
                    If typ = 3 Then g.DrawPath(New Pen(pgb13, PenSize), RoRectDrawPath(PenSize, r))
                    If typ = 30 Then g.FillPath(pgb13, RoRectFillPath(r))

                    ' The bottom-right quadrant starts at the bottom-middle point, so that point
                    ' takes c2 as the first surround colour.
                    pc.AddLine(New Point(r.X + r.Width \ 2, r.Y + r.Height), New Point(r.X + r.Width \ 2, r.Y + r.Height \ 2))
                    pc.AddLine(New Point(r.X + r.Width \ 2, r.Y + r.Height \ 2), New Point(r.X + r.Width, r.Y + r.Height \ 2))
                    pc.AddLine(New Point(r.X + r.Width, r.Y + r.Height \ 2), New Point(r.X + r.Width, r.Y + r.Height))

                    Dim pgc13 As New Drawing2D.PathGradientBrush(pc)
                    pgc13.CenterColor = c2
                    ' Its centre is the midpoint of r's right edge, (100,25) in the example, on
                    ' the quadrant's top-right corner.
                    pgc13.CenterPoint = New PointF(r.X + r.Width, r.Y + r.Height \ 2)
                    Dim cs131(1) As Color
                    cs131(0) = c2
                    cs131(1) = c1
                    pgc13.SurroundColors = cs131
                    If typ = 0 Then g.DrawLine(New Pen(pgc13, PenSize), r.X, r.Y, r.X + r.Width, r.Y + r.Height)
                    If typ = 1 Then g.DrawRectangle(New Pen(pgc13, PenSize), r.X + PenSize \ 2, r.Y + PenSize \ 2, r.Width - PenSize, r.Height - PenSize)
                    If typ = 10 Then g.FillPath(pgc13, pc)
                    If typ = 12 Then g.DrawString(MainForm.EdFM.Text, MainForm.EdFM.Font, pgc13, r)
                    If typ = 2 Then g.DrawEllipse(New Pen(pgc13, PenSize), r.X + PenSize \ 2, r.Y + PenSize \ 2, r.Width - PenSize, r.Height - PenSize)
                    If typ = 20 Then g.FillEllipse(pgc13, r.X, r.Y, r.Width, r.Height)
                    If typ = 9 Then g.DrawPolygon(New Pen(pgc13, PenSize), pPoly)
                    If typ = 90 Then g.FillPolygon(pgc13, pPoly)
                    If typ = 3 Then g.DrawPath(New Pen(pgc13, PenSize), RoRectDrawPath(PenSize, r))
                    If typ = 30 Then g.FillPath(pgc13, RoRectFillPath(r))

                    ' The top-right quadrant is traced from the top-middle point clockwise around
                    ' to the centre of r.
                    pd.AddLine(New Point(r.X + r.Width \ 2, r.Y), New Point(r.X + r.Width, r.Y))
                    pd.AddLine(New Point(r.X + r.Width, r.Y), New Point(r.X + r.Width, r.Y + r.Height \ 2))
                    pd.AddLine(New Point(r.X + r.Width, r.Y + r.Height \ 2), New Point(r.X + r.Width \ 2, r.Y + r.Height \ 2))

                    Dim pgd13 As New Drawing2D.PathGradientBrush(pd)
                    pgd13.CenterColor = c2
                    ' This centre is also on the right edge midpoint, so both right-hand quadrants
                    ' brighten toward the same point.
                    pgd13.CenterPoint = New PointF(r.X + r.Width, r.Y + r.Height / 2)
                    Dim cs132(1) As Color
                    cs132(0) = c2
                    cs132(1) = c1
                    pgd13.SurroundColors = cs132
                    If typ = 0 Then g.DrawLine(New Pen(pgd13, PenSize), r.X, r.Y, r.X + r.Width, r.Y + r.Height)
                    If typ = 1 Then g.DrawRectangle(New Pen(pgd13, PenSize), r.X + PenSize \ 2, r.Y + PenSize \ 2, r.Width - PenSize, r.Height - PenSize)
                    If typ = 10 Then g.FillPath(pgd13, pd)
                    If typ = 12 Then g.DrawString(MainForm.EdFM.Text, MainForm.EdFM.Font, pgd13, r)
                    If typ = 2 Then g.DrawEllipse(New Pen(pgd13, PenSize), r.X + PenSize \ 2, r.Y + PenSize \ 2, r.Width - PenSize, r.Height - PenSize)
                    If typ = 20 Then g.FillEllipse(pgd13, r.X, r.Y, r.Width, r.Height)
                    If typ = 9 Then g.DrawPolygon(New Pen(pgd13, PenSize), pPoly)
                    If typ = 90 Then g.FillPolygon(pgd13, pPoly)
                    If typ = 3 Then g.DrawPath(New Pen(pgd13, PenSize), RoRectDrawPath(PenSize, r))
                    If typ = 30 Then g.FillPath(pgd13, RoRectFillPath(r))

                    ' The bottom-left quadrant starts at the left-edge midpoint and is traced
                    ' around to the bottom edge.
                    pe.AddLine(New Point(r.X, r.Y + r.Height \ 2), New Point(r.X + r.Width \ 2, r.Y + r.Height \ 2))
                    pe.AddLine(New Point(r.X + r.Width \ 2, r.Y + r.Height \ 2), New Point(r.X + r.Width \ 2, r.Y + r.Height))
                    pe.AddLine(New Point(r.X + r.Width \ 2, r.Y + r.Height), New Point(r.X, r.Y + r.Height))

                    Dim pge13 As New Drawing2D.PathGradientBrush(pe)
                    pge13.CenterColor = c2
                    ' The centre is the bottom-middle point, (50,50) in the example, which is this
                    ' quadrant's bottom-right corner.
                    pge13.CenterPoint = New PointF(r.X + r.Width \ 2, r.Y + r.Height)
                    Dim cs133(1) As Color
                    cs133(0) = c2
                    cs133(1) = c1
                    pge13.SurroundColors = cs133
                    If typ = 0 Then g.DrawLine(New Pen(pge13, PenSize), r.X, r.Y, r.X + r.Width, r.Y + r.Height)
                    If typ = 1 Then g.DrawRectangle(New Pen(pge13, PenSize), r.X + PenSize \ 2, r.Y + PenSize \ 2, r.Width - PenSize, r.Height - PenSize)
                    If typ = 10 Then g.FillPath(pge13, pe)
                    If typ = 12 Then g.DrawString(MainForm.EdFM.Text, MainForm.EdFM.Font, pge13, r)
                    If typ = 2 Then g.DrawEllipse(New Pen(pge13, PenSize), r.X + PenSize \ 2, r.Y + PenSize \ 2, r.Width - PenSize, r.Height - PenSize)
                    If typ = 20 Then g.FillEllipse(pge13, r.X, r.Y, r.Width, r.Height)
                    If typ = 9 Then g.DrawPolygon(New Pen(pge13, PenSize), pPoly)
                    If typ = 90 Then g.FillPolygon(pge13, pPoly)
                    If typ = 3 Then g.DrawPath(New Pen(pge13, PenSize), RoRectDrawPath(PenSize, r))
                    If typ = 30 Then g.FillPath(pge13, RoRectFillPath(r))

                ' Style 14 is style 8 reversed: a BackwardDiagonal gradient from c1 at the
                ' top-right to c2 at the bottom-left.
                Case 14
                    Dim lgb14 As New Drawing2D.LinearGradientBrush(r, c1, c2, Drawing2D.LinearGradientMode.BackwardDiagonal)
                    If typ = 0 Then g.DrawLine(New Pen(lgb14, PenSize), r.X, r.Y, r.X + r.Width, r.Y + r.Height)
                    If typ = 1 Then g.DrawRectangle(New Pen(lgb14, PenSize), r.X + PenSize \ 2, r.Y + PenSize \ 2, r.Width - PenSize, r.Height - PenSize)
                    If typ = 10 Then g.FillRectangle(lgb14, r)
                    If typ = 12 Then g.DrawString(MainForm.EdFM.Text, MainForm.EdFM.Font, lgb14, r)
                    If typ = 2 Then g.DrawEllipse(New Pen(lgb14, PenSize), r.X + PenSize \ 2, r.Y + PenSize \ 2, r.Width - PenSize, r.Height - PenSize)
                    If typ = 20 Then g.FillEllipse(lgb14, r.X, r.Y, r.Width, r.Height)
                    If typ = 9 Then g.DrawPolygon(New Pen(lgb14, PenSize), pPoly)
                    If typ = 90 Then g.FillPolygon(lgb14, pPoly)
                    If typ = 3 Then g.DrawPath(New Pen(lgb14, PenSize), RoRectDrawPath(PenSize, r))
                    If typ = 30 Then g.FillPath(lgb14, RoRectFillPath(r))

                ' Style 15 is style 7 reversed: a ForwardDiagonal gradient from c1 at the top-left
                ' to c2 at the bottom-right.
                Case 15
                    Dim lgb15 As New Drawing2D.LinearGradientBrush(r, c1, c2, Drawing2D.LinearGradientMode.ForwardDiagonal)
                    If typ = 0 Then g.DrawLine(New Pen(lgb15, PenSize), r.X, r.Y, r.X + r.Width, r.Y + r.Height)
                    If typ = 1 Then g.DrawRectangle(New Pen(lgb15, PenSize), r.X + PenSize \ 2, r.Y + PenSize \ 2, r.Width - PenSize, r.Height - PenSize)
                    If typ = 10 Then g.FillRectangle(lgb15, r)
                    If typ = 12 Then g.DrawString(MainForm.EdFM.Text, MainForm.EdFM.Font, lgb15, r)
                    If typ = 2 Then g.DrawEllipse(New Pen(lgb15, PenSize), r.X + PenSize \ 2, r.Y + PenSize \ 2, r.Width - PenSize, r.Height - PenSize)
                    If typ = 20 Then g.FillEllipse(lgb15, r.X, r.Y, r.Width, r.Height)
                    If typ = 9 Then g.DrawPolygon(New Pen(lgb15, PenSize), pPoly)
                    If typ = 90 Then g.FillPolygon(lgb15, pPoly)
                    If typ = 3 Then g.DrawPath(New Pen(lgb15, PenSize), RoRectDrawPath(PenSize, r))
                    If typ = 30 Then g.FillPath(lgb15, RoRectFillPath(r))

                ' Style 16 is a full-rectangle loop traced anticlockwise from the top-right
                ' corner, with extra points at the left and bottom midpoints. It opens with a
                ' zero-length line to fix the start point.
                Case 16
                    pb.AddLine(New Point(r.X + r.Width, r.Y), New Point(r.X + r.Width, r.Y))
                    pb.AddLine(New Point(r.X + r.Width, r.Y), New Point(r.X, r.Y))
                    pb.AddLine(New Point(r.X, r.Y), New Point(r.X, r.Y + r.Height \ 2))

                    pb.AddLine(New Point(r.X, r.Y + r.Height \ 2), New Point(r.X, r.Y + r.Height))
                    pb.AddLine(New Point(r.X, r.Y + r.Height), New Point(r.X + r.Width \ 2, r.Y + r.Height))
                    pb.AddLine(New Point(r.X + r.Width \ 2, r.Y + r.Height), New Point(r.X + r.Width, r.Y + r.Height))

                    pb.AddLine(New Point(r.X + r.Width, r.Y + r.Height), New Point(r.X + r.Width, r.Y))
                    Dim pgb16 As New Drawing2D.PathGradientBrush(pb)
                    pgb16.CenterColor = c2
                    ' The centre sits at 80% across and 20% down: (80,10) for r at (0,0) with size
                    ' 100x50, leaning toward the top-right.
                    pgb16.CenterPoint = New PointF(r.X + 0.8F * r.Width, r.Y + 0.2F * r.Height)
                    Dim cs16(1) As Color
                    cs16(0) = c2
                    cs16(1) = c1
                    pgb16.SurroundColors = cs16
                    If typ = 0 Then g.DrawLine(New Pen(pgb16, PenSize), r.X, r.Y, r.X + r.Width, r.Y + r.Height)
                    If typ = 1 Then g.DrawRectangle(New Pen(pgb16, PenSize), r.X + PenSize \ 2, r.Y + PenSize \ 2, r.Width - PenSize, r.Height - PenSize)
                    If typ = 10 Then g.FillPath(pgb16, pb)
                    If typ = 12 Then g.DrawString(MainForm.EdFM.Text, MainForm.EdFM.Font, pgb16, r)
                    If typ = 2 Then g.DrawEllipse(New Pen(pgb16, PenSize), r.X + PenSize \ 2, r.Y + PenSize \ 2, r.Width - PenSize, r.Height - PenSize)
                    If typ = 20 Then g.FillEllipse(pgb16, r.X, r.Y, r.Width, r.Height)
                    If typ = 9 Then g.DrawPolygon(New Pen(pgb16, PenSize), pPoly)
                    If typ = 90 Then g.FillPolygon(pgb16, pPoly)
                    If typ = 3 Then g.DrawPath(New Pen(pgb16, PenSize), RoRectDrawPath(PenSize, r))
                    If typ = 30 Then g.FillPath(pgb16, RoRectFillPath(r))

                ' Style 17 uses the same loop as style 9, starting at the top-left and passing the
                ' right and bottom midpoints.
                Case 17
                    pb.AddLine(New Point(r.X, r.Y), New Point(r.X, r.Y))
                    pb.AddLine(New Point(r.X, r.Y), New Point(r.X + r.Width, r.Y))
                    pb.AddLine(New Point(r.X + r.Width, r.Y), New Point(r.X + r.Width, r.Y + r.Height \ 2))
                    pb.AddLine(New Point(r.X + r.Width, r.Y + r.Height \ 2), New Point(r.X + r.Width, r.Y + r.Height))
                    pb.AddLine(New Point(r.X + r.Width, r.Y + r.Height), New Point(r.X + r.Width \ 2, r.Y + r.Height))
                    pb.AddLine(New Point(r.X + r.Width \ 2, r.Y + r.Height), New Point(r.X, r.Y + r.Height))
                    pb.AddLine(New Point(r.X, r.Y + r.Height), New Point(r.X, r.Y))
                    Dim pgb17 As New Drawing2D.PathGradientBrush(pb)
                    pgb17.CenterColor = c2
                    ' The centre sits at 20% across and 20% down: (20,10) for r at (0,0) with size
                    ' 100x50, leaning toward the top-left.
                    pgb17.CenterPoint = New PointF(r.X + 0.2F * r.Width, r.Y + 0.2F * r.Height)
                    Dim cs17(1) As Color
                    cs17(0) = c2
                    cs17(1) = c1
                    pgb17.SurroundColors = cs17
                    If typ = 0 Then g.DrawLine(New Pen(pgb17, PenSize), r.X, r.Y, r.X + r.Width, r.Y + r.Height)
                    If typ = 1 Then g.DrawRectangle(New Pen(pgb17, PenSize), r.X + PenSize \ 2, r.Y + PenSize \ 2, r.Width - PenSize, r.Height - PenSize)
                    If typ = 10 Then g.FillPath(pgb17, pb)
                    If typ = 12 Then g.DrawString(MainForm.EdFM.Text, MainForm.EdFM.Font, pgb17, r)
                    If typ = 2 Then g.DrawEllipse(New Pen(pgb17, PenSize), r.X + PenSize \ 2, r.Y + PenSize \ 2, r.Width - PenSize, r.Height - PenSize)
                    If typ = 20 Then g.FillEllipse(pgb17, r.X, r.Y, r.Width, r.Height)
                    If typ = 9 Then g.DrawPolygon(New Pen(pgb17, PenSize), pPoly)
                    If typ = 90 Then g.FillPolygon(pgb17, pPoly)
                    If typ = 3 Then g.DrawPath(New Pen(pgb17, PenSize), RoRectDrawPath(PenSize, r))
                    If typ = 30 Then g.FillPath(pgb17, RoRectFillPath(r))

                ' Style 6 traces the whole perimeter in eight segments through each edge midpoint.
                ' The c1 centre is the middle of r.
                Case 6
                    pb.AddLine(New Point(r.X, r.Y), New Point(r.X + r.Width / 2, r.Y))
                    pb.AddLine(New Point(r.X + r.Width / 2, r.Y), New Point(r.X + r.Width, r.Y))
                    pb.AddLine(New Point(r.X + r.Width, r.Y), New Point(r.X + r.Width, r.Y + r.Height / 2))
                    pb.AddLine(New Point(r.X + r.Width, r.Y + r.Height / 2), New Point(r.X + r.Width, r.Y + r.Height))
                    pb.AddLine(New Point(r.X + r.Width, r.Y + r.Height), New Point(r.X + r.Width / 2, r.Y + r.Height))
                    pb.AddLine(New Point(r.X + r.Width / 2, r.Y + r.Height), New Point(r.X, r.Y + r.Height))
                    pb.AddLine(New Point(r.X, r.Y + r.Height), New Point(r.X, r.Y + r.Height / 2))
                    ' Case blocks are separate scopes, so the names pgb and cs can be declared
                    ' again here and in styles 0, 18 and 20 without clashing.
                    Dim pgb As New Drawing2D.PathGradientBrush(pb)
                    pgb.CenterColor = c1
                    pgb.CenterPoint = New PointF(r.X + r.Width / 2, r.Y + r.Height / 2)
                    ' The eight surround colours alternate c1 and c2 over the boundary points in
                    ' the order they were added. Colour bands therefore radiate from the c1 centre
                    ' and alternate around the edge.
                    Dim cs(7) As Color
                    cs(0) = c1
                    cs(1) = c2
                    cs(2) = c1
                    cs(3) = c2
                    cs(4) = c1
                    cs(5) = c2
                    cs(6) = c1
                    cs(7) = c2
                    pgb.SurroundColors = cs
                    If typ = 0 Then g.DrawLine(New Pen(pgb, PenSize), r.X, r.Y, r.X + r.Width, r.Y + r.Height)
                    If typ = 1 Then g.DrawRectangle(New Pen(pgb, PenSize), r.X + PenSize \ 2, r.Y + PenSize \ 2, r.Width - PenSize, r.Height - PenSize)
                    If typ = 10 Then g.FillPath(pgb, pb)
                    If typ = 12 Then g.DrawString(MainForm.EdFM.Text, MainForm.EdFM.Font, pgb, r)
                    If typ = 2 Then g.DrawEllipse(New Pen(pgb, PenSize), r.X + PenSize \ 2, r.Y + PenSize \ 2, r.Width - PenSize, r.Height - PenSize)
                    If typ = 20 Then g.FillEllipse(pgb, r.X, r.Y, r.Width, r.Height)
                    If typ = 9 Then g.DrawPolygon(New Pen(pgb, PenSize), pPoly)
                    If typ = 90 Then g.FillPolygon(pgb, pPoly)
                    If typ = 3 Then g.DrawPath(New Pen(pgb, PenSize), RoRectDrawPath(PenSize, r))
                    If typ = 30 Then g.FillPath(pgb, RoRectFillPath(r))

                ' Style 18 traces a closed loop around r back to its starting corner. The c1
                ' centre is the middle of r.
                Case 18
                    pb.AddLine(New Point(r.X, r.Y), New Point(r.X + r.Width, r.Y))
                    pb.AddLine(New Point(r.X + r.Width, r.Y), New Point(r.X + r.Width, r.Y + r.Height))
                    pb.AddLine(New Point(r.X + r.Width, r.Y + r.Height), New Point(r.X, r.Y + r.Height))
                    pb.AddLine(New Point(r.X, r.Y + r.Height), New Point(r.X, r.Y))
                    Dim pgb As New Drawing2D.PathGradientBrush(pb)
                    pgb.CenterColor = c1
                    pgb.CenterPoint = New PointF(r.X + r.Width / 2, r.Y + r.Height / 2)
                    ' Every surround entry is c2, so every boundary point is c2 whatever the exact
                    ' point count. The result is a radial-style fade from c1 in the middle to c2
                    ' all around the edge.
                    Dim cs(4) As Color
                    cs(0) = c2
                    cs(1) = c2
                    cs(2) = c2
                    cs(3) = c2
                    cs(4) = c2
                    pgb.SurroundColors = cs
                    If typ = 0 Then g.DrawLine(New Pen(pgb, PenSize), r.X, r.Y, r.X + r.Width, r.Y + r.Height)
                    If typ = 1 Then g.DrawRectangle(New Pen(pgb, PenSize), r.X + PenSize \ 2, r.Y + PenSize \ 2, r.Width - PenSize, r.Height - PenSize)
                    If typ = 10 Then g.FillPath(pgb, pb)
                    If typ = 12 Then g.DrawString(MainForm.EdFM.Text, MainForm.EdFM.Font, pgb, r)
                    If typ = 2 Then g.DrawEllipse(New Pen(pgb, PenSize), r.X + PenSize \ 2, r.Y + PenSize \ 2, r.Width - PenSize, r.Height - PenSize)
                    If typ = 20 Then g.FillEllipse(pgb, r.X, r.Y, r.Width, r.Height)
                    If typ = 9 Then g.DrawPolygon(New Pen(pgb, PenSize), pPoly)
                    If typ = 90 Then g.FillPolygon(pgb, pPoly)
                    If typ = 3 Then g.DrawPath(New Pen(pgb, PenSize), RoRectDrawPath(PenSize, r))
                    If typ = 30 Then g.FillPath(pgb, RoRectFillPath(r))

                ' Style 19 splits r into quadrants again, each traced in eight segments through
                ' quarter points. Every centre is placed 10% of r's size from the middle of r,
                ' inside its own quadrant. For r at (0,0) with size 100x50, the centres are
                ' (40,20), (60,20), (40,30) and (60,30).
                Case 19
                    pb.AddLine(New Point(r.X, r.Y), New Point(r.X, r.Y))
                    pb.AddLine(New Point(r.X, r.Y), New Point(r.X + r.Width \ 2, r.Y))
                    ' r.Height \ 4 gives the quarter point on the quadrant's inner edge. For a
                    ' height of 50 that is 12, because 50 \ 4 truncates.
                    pb.AddLine(New Point(r.X + r.Width \ 2, r.Y), New Point(r.X + r.Width \ 2, r.Y + r.Height \ 4))
                    pb.AddLine(New Point(r.X + r.Width \ 2, r.Y + r.Height \ 4), New Point(r.X + r.Width \ 2, r.Y + r.Height \ 2))

                    pb.AddLine(New Point(r.X + r.Width \ 2, r.Y + r.Height \ 2), New Point(r.X + r.Width \ 4, r.Y + r.Height \ 2))
                    pb.AddLine(New Point(r.X + r.Width \ 4, r.Y + r.Height \ 2), New Point(r.X, r.Y + r.Height \ 2))
                    pb.AddLine(New Point(r.X, r.Y + r.Height \ 2), New Point(r.X, r.Y))
                    Dim pgb19 As New Drawing2D.PathGradientBrush(pb)
                    pgb19.CenterColor = c2
                    ' The top-left centre sits at 40% of r, just inside the quadrant's inner
                    ' corner (50%, 50%), so c2 clusters toward the middle of r.
                    pgb19.CenterPoint = New PointF(r.X + 0.4 * r.Width, r.Y + 0.4 * r.Height)
                    Dim cs19(1) As Color
                    cs19(0) = c2
                    cs19(1) = c1
                    pgb19.SurroundColors = cs19
                    If typ = 0 Then g.DrawLine(New Pen(pgb19, PenSize), r.X, r.Y, r.X + r.Width, r.Y + r.Height)
                    If typ = 1 Then g.DrawRectangle(New Pen(pgb19, PenSize), r.X + PenSize \ 2, r.Y + PenSize \ 2, r.Width - PenSize, r.Height - PenSize)
                    If typ = 10 Then g.FillPath(pgb19, pb)
                    If typ = 12 Then g.DrawString(MainForm.EdFM.Text, MainForm.EdFM.Font, pgb19, r)
                    If typ = 2 Then g.DrawEllipse(New Pen(pgb19, PenSize), r.X + PenSize \ 2, r.Y + PenSize \ 2, r.Width - PenSize, r.Height - PenSize)
                    If typ = 20 Then g.FillEllipse(pgb19, r.X, r.Y, r.Width, r.Height)
                    If typ = 9 Then g.DrawPolygon(New Pen(pgb19, PenSize), pPoly)
                    If typ = 90 Then g.FillPolygon(pgb19, pPoly)
                    If typ = 3 Then g.DrawPath(New Pen(pgb19, PenSize), RoRectDrawPath(PenSize, r))
                    If typ = 30 Then g.FillPath(pgb19, RoRectFillPath(r))

                    ' This zero-length line fixes the top-right quadrant's start at the middle of
                    ' r, so that point takes c2.
                    pc.AddLine(New Point(r.X + r.Width \ 2, r.Y + r.Height \ 2), New Point(r.X + r.Width \ 2, r.Y + r.Height \ 2))
                    pc.AddLine(New Point(r.X + r.Width \ 2, r.Y + r.Height \ 2), New Point(r.X + r.Width, r.Y + r.Height \ 2))
                    pc.AddLine(New Point(r.X + r.Width, r.Y + r.Height \ 2), New Point(r.X + r.Width, r.Y + r.Height \ 4))
                    pc.AddLine(New Point(r.X + r.Width, r.Y + r.Height \ 4), New Point(r.X + r.Width, r.Y))

                    ' r.Width \ 2 + r.Width \ 4 gives the three-quarter point; for a width of 100
                    ' it is 75.
                    pc.AddLine(New Point(r.X + r.Width, r.Y), New Point(r.X + r.Width \ 2 + r.Width \ 4, r.Y))
                    pc.AddLine(New Point(r.X + r.Width \ 2 + r.Width \ 4, r.Y), New Point(r.X + r.Width \ 2, r.Y))
                    pc.AddLine(New Point(r.X + r.Width \ 2, r.Y), New Point(r.X + r.Width \ 2, r.Y + r.Height \ 2))
                    Dim pgc19 As New Drawing2D.PathGradientBrush(pc)
                    pgc19.CenterColor = c2
                    ' The centre is 10% of the width right of the split column: x 60 in the
                    ' 100-wide example, at 40% height.
                    pgc19.CenterPoint = New PointF(r.X + r.Width \ 2 + 0.1F * r.Width, r.Y + 0.4F * r.Height)
                    Dim cs191(1) As Color
                    cs191(0) = c2
                    cs191(1) = c1
                    pgc19.SurroundColors = cs191
                    If typ = 0 Then g.DrawLine(New Pen(pgc19, PenSize), r.X, r.Y, r.X + r.Width, r.Y + r.Height)
                    If typ = 1 Then g.DrawRectangle(New Pen(pgc19, PenSize), r.X + PenSize \ 2, r.Y + PenSize \ 2, r.Width - PenSize, r.Height - PenSize)
                    If typ = 10 Then g.FillPath(pgc19, pc)
                    If typ = 12 Then g.DrawString(MainForm.EdFM.Text, MainForm.EdFM.Font, pgc19, r)
                    If typ = 2 Then g.DrawEllipse(New Pen(pgc19, PenSize), r.X + PenSize \ 2, r.Y + PenSize \ 2, r.Width - PenSize, r.Height - PenSize)
                    If typ = 20 Then g.FillEllipse(pgc19, r.X, r.Y, r.Width, r.Height)
                    If typ = 9 Then g.DrawPolygon(New Pen(pgc19, PenSize), pPoly)
                    If typ = 90 Then g.FillPolygon(pgc19, pPoly)
                    If typ = 3 Then g.DrawPath(New Pen(pgc19, PenSize), RoRectDrawPath(PenSize, r))
                    If typ = 30 Then g.FillPath(pgc19, RoRectFillPath(r))

                    ' The bottom-left quadrant starts at the middle of r and runs left, then down
                    ' the left edge through the three-quarter height point.
                    pd.AddLine(New Point(r.X + r.Width \ 2, r.Y + r.Height \ 2), New Point(r.X + r.Width \ 2, r.Y + r.Height \ 2))
                    pd.AddLine(New Point(r.X + r.Width \ 2, r.Y + r.Height \ 2), New Point(r.X, r.Y + r.Height \ 2))
                    pd.AddLine(New Point(r.X, r.Y + r.Height \ 2), New Point(r.X, r.Y + r.Height \ 2 + r.Height \ 4))
                    pd.AddLine(New Point(r.X, r.Y + r.Height \ 2 + r.Height \ 4), New Point(r.X, r.Y + r.Height))

                    pd.AddLine(New Point(r.X, r.Y + r.Height), New Point(r.X + r.Width \ 4, r.Y + r.Height))
                    pd.AddLine(New Point(r.X + r.Width \ 4, r.Y + r.Height), New Point(r.X + r.Width \ 2, r.Y + r.Height))
                    pd.AddLine(New Point(r.X + r.Width \ 2, r.Y + r.Height), New Point(r.X + r.Width \ 2, r.Y + r.Height \ 2))
                    Dim pgd19 As New Drawing2D.PathGradientBrush(pd)
                    pgd19.CenterColor = c2
                    ' The centre is at 40% across and 10% of the height below the split row:
                    ' (40,30) for r at (0,0) with size 100x50.
                    pgd19.CenterPoint = New PointF(r.X + 0.4F * r.Width, r.Y + r.Height \ 2 + 0.1F * r.Height)
                    Dim cs192(1) As Color
                    cs192(0) = c2
                    cs192(1) = c1
                    pgd19.SurroundColors = cs192
                    If typ = 0 Then g.DrawLine(New Pen(pgd19, PenSize), r.X, r.Y, r.X + r.Width, r.Y + r.Height)
                    If typ = 1 Then g.DrawRectangle(New Pen(pgd19, PenSize), r.X + PenSize \ 2, r.Y + PenSize \ 2, r.Width - PenSize, r.Height - PenSize)
                    If typ = 10 Then g.FillPath(pgd19, pd)
                    If typ = 12 Then g.DrawString(MainForm.EdFM.Text, MainForm.EdFM.Font, pgd19, r)
                    If typ = 2 Then g.DrawEllipse(New Pen(pgd19, PenSize), r.X + PenSize \ 2, r.Y + PenSize \ 2, r.Width - PenSize, r.Height - PenSize)
                    If typ = 20 Then g.FillEllipse(pgd19, r.X, r.Y, r.Width, r.Height)
                    If typ = 9 Then g.DrawPolygon(New Pen(pgd19, PenSize), pPoly)
                    If typ = 90 Then g.FillPolygon(pgd19, pPoly)
                    If typ = 3 Then g.DrawPath(New Pen(pgd19, PenSize), RoRectDrawPath(PenSize, r))
                    If typ = 30 Then g.FillPath(pgd19, RoRectFillPath(r))

                    ' The bottom-right quadrant also starts at the middle of r, then runs right
                    ' and down the right edge.
                    pe.AddLine(New Point(r.X + r.Width \ 2, r.Y + r.Height \ 2), New Point(r.X + r.Width \ 2, r.Y + r.Height \ 2))
                    pe.AddLine(New Point(r.X + r.Width \ 2, r.Y + r.Height \ 2), New Point(r.X + r.Width, r.Y + r.Height \ 2))
                    pe.AddLine(New Point(r.X + r.Width, r.Y + r.Height \ 2), New Point(r.X + r.Width, r.Y + r.Height \ 2 + r.Height \ 4))
                    pe.AddLine(New Point(r.X + r.Width, r.Y + r.Height \ 2 + r.Height \ 4), New Point(r.X + r.Width, r.Y + r.Height))

                    pe.AddLine(New Point(r.X + r.Width, r.Y + r.Height), New Point(r.X + r.Width \ 2 + r.Width \ 4, r.Y + r.Height))
                    pe.AddLine(New Point(r.X + r.Width \ 2 + r.Width \ 4, r.Y + r.Height), New Point(r.X + r.Width \ 2, r.Y + r.Height))
                    pe.AddLine(New Point(r.X + r.Width \ 2, r.Y + r.Height), New Point(r.X + r.Width \ 2, r.Y + r.Height \ 2))
                    Dim pge19 As New Drawing2D.PathGradientBrush(pe)
                    pge19.CenterColor = c2
                    ' The centre is 10% of each dimension past the middle of r: (60,30) in the
                    ' 100x50 example.
                    pge19.CenterPoint = New PointF(r.X + r.Width \ 2 + 0.1F * r.Width, r.Y + r.Height \ 2 + 0.1F * r.Height)
                    Dim cs193(1) As Color
                    cs193(0) = c2
                    cs193(1) = c1
                    pge19.SurroundColors = cs193
                    ' This is the last of the four quadrant passes, so along the seams it shares
                    ' with the other quadrants its pixels end up on top.
                    If typ = 0 Then g.DrawLine(New Pen(pge19, PenSize), r.X, r.Y, r.X + r.Width, r.Y + r.Height)
                    If typ = 1 Then g.DrawRectangle(New Pen(pge19, PenSize), r.X + PenSize \ 2, r.Y + PenSize \ 2, r.Width - PenSize, r.Height - PenSize)
                    If typ = 10 Then g.FillPath(pge19, pe)
                    If typ = 12 Then g.DrawString(MainForm.EdFM.Text, MainForm.EdFM.Font, pge19, r)
                    If typ = 2 Then g.DrawEllipse(New Pen(pge19, PenSize), r.X + PenSize \ 2, r.Y + PenSize \ 2, r.Width - PenSize, r.Height - PenSize)
                    If typ = 20 Then g.FillEllipse(pge19, r.X, r.Y, r.Width, r.Height)
                    If typ = 9 Then g.DrawPolygon(New Pen(pge19, PenSize), pPoly)
                    If typ = 90 Then g.FillPolygon(pge19, pPoly)
                    If typ = 3 Then g.DrawPath(New Pen(pge19, PenSize), RoRectDrawPath(PenSize, r))
                    If typ = 30 Then g.FillPath(pge19, RoRectFillPath(r))

                ' Style 20 uses the full rectangle with the centre in the middle, the reverse of
                ' style 18: c2 at the centre and c1 at the edge.
                Case 20
                    pb.AddLine(New Point(r.X, r.Y), New Point(r.X + r.Width, r.Y))
                    pb.AddLine(New Point(r.X + r.Width, r.Y), New Point(r.X + r.Width, r.Y + r.Height))
                    pb.AddLine(New Point(r.X + r.Width, r.Y + r.Height), New Point(r.X, r.Y + r.Height))
                    Dim pgb As New Drawing2D.PathGradientBrush(pb)
                    pgb.CenterColor = c2
                    pgb.CenterPoint = New PointF(r.X + r.Width / 2, r.Y + r.Height / 2)
                    ' A single surround colour is repeated for every boundary point, so the whole
                    ' edge is c1.
                    Dim cs(0) As Color
                    cs(0) = c1
                    pgb.SurroundColors = cs
                    If typ = 0 Then g.DrawLine(New Pen(pgb, PenSize), r.X, r.Y, r.X + r.Width, r.Y + r.Height)
                    If typ = 1 Then g.DrawRectangle(New Pen(pgb, PenSize), r.X + PenSize \ 2, r.Y + PenSize \ 2, r.Width - PenSize, r.Height - PenSize)
                    If typ = 10 Then g.FillPath(pgb, pb)
                    If typ = 12 Then g.DrawString(MainForm.EdFM.Text, MainForm.EdFM.Font, pgb, r)
                    If typ = 2 Then g.DrawEllipse(New Pen(pgb, PenSize), r.X + PenSize \ 2, r.Y + PenSize \ 2, r.Width - PenSize, r.Height - PenSize)
                    If typ = 20 Then g.FillEllipse(pgb, r.X, r.Y, r.Width, r.Height)
                    If typ = 9 Then g.DrawPolygon(New Pen(pgb, PenSize), pPoly)
                    If typ = 90 Then g.FillPolygon(pgb, pPoly)
                    If typ = 3 Then g.DrawPath(New Pen(pgb, PenSize), RoRectDrawPath(PenSize, r))
                    If typ = 30 Then g.FillPath(pgb, RoRectFillPath(r))

            End Select
        End If


    End Sub

End Module
