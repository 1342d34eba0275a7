' Edits a picture object through a scaled preview: the user drags a selection frame (a rectangle,
' or an ellipse in SelMode) over the preview, then crops the picture to it or paints it white.
' CalcNewPict fits pOrigin into CanPrev and records where it landed in xmin..ymax; the mouse
' handlers move or resize the frame x0,y0,x1,y1 inside those limits; Paint draws the frame and its
' handles. Button4 maps the frame back to source pixels, replaces pOrigin, saves it and adds a
' numbered undo snapshot on disk, which DoUndo and DoRedo step through. pOrigin must be assigned
' before the form is activated, because Activated reads it at once.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Drawing
Imports System.Drawing.Graphics

Public Class FrmCut
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' x0,y0 and x1,y1 are the selection's corners in CanPrev pixels, and xmin..ymax is the area
    ''' the scaled image covers. DoIt holds the current drag: 1 bottom-right, 6 top-right, 7
    ''' bottom-left, 8 top-left, 2 right middle, 4 left middle, 3 bottom middle, 5 top middle, 9
    ''' move, 0 none. ofx,ofy hold the grab offset for a move.
    ''' </summary>
    Dim x0, y0, x1, y1, xmin, xmax, ymin, ymax, ofx, ofy, OldX, OldY, StartX, StartY, DoIt As Integer
    Dim OldTimerMode As Boolean
    Dim CanUndo As Boolean
    Dim SelMode As Boolean
    ''' <summary>
    ''' The full-size picture being edited, which every crop or erase and every undo or redo
    ''' replaces.
    ''' </summary>
    Public pOrigin As Bitmap
    ''' <summary>
    ''' The preview image drawn by CanPrev_Paint, rebuilt on each mouse move; Button4 also uses it
    ''' to build the edited full-size result.
    ''' </summary>
    Public BckBit As Bitmap
    ''' <summary>
    ''' RedoUndoI is the index of the current snapshot file and RedoUndoIcount the highest index
    ''' that redo may reach.
    ''' </summary>
    Public RedoUndoI, RedoUndoIcount As Integer

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The form is hidden rather than closed, so the picture, selection and undo indices are kept
    ''' for the next time it is shown.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Timer1.Enabled = False
        Me.Hide()
    End Sub

    Private Sub FrmCut_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.Left = (Screen.PrimaryScreen.Bounds.Width - Me.Width) \ 2
        Me.Top = (Screen.PrimaryScreen.Bounds.Height - Me.Height) \ 2
        BvbMode.Text = nthfield(LangRef(54), Sprooch + 1)
    End Sub

    ''' <summary>
    ''' The preview and selection are rebuilt on every activation, so a pOrigin assigned while the
    ''' form was hidden shows up correctly.
    ''' </summary>
    Private Sub FrmCut_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        CalcNewPict()
        CalcProp()
    End Sub

    ''' <summary>
    ''' Resets the selection to the image's top-left corner. With CkB1 checked it takes the largest
    ''' frame of ratio MaxPrWidth/MaxPrHeight that fits; otherwise it takes the whole image area.
    ''' </summary>
    Sub CalcProp()
        Dim CalcWidt, CalcHght As Integer
        Dim CalcRatio As Single
        CalcRatio = MaxPrWidth / MaxPrHeight
        x0 = xmin
        y0 = ymin
        ' Example with ratio 1.5: an area of 200x100 gives 150x100, because 150 fits. An area of
        ' 120x100 first gives 150, which is too wide, so the width becomes 120 and the height
        ' 120/1.5 = 80.
        If CkB1.Checked = True Then
            CalcHght = ymax - ymin
            CalcWidt = CInt(CalcRatio * CalcHght)
            If CalcWidt > xmax - xmin Then
                CalcWidt = xmax - xmin
                CalcHght = (CalcWidt / CalcRatio)
            End If
            x1 = x0 + CalcWidt
            y1 = y0 + CalcHght
        Else
            x1 = xmax
            y1 = ymax
        End If
        CanPrev.Refresh()
    End Sub

    ''' <summary>
    ''' Scales pOrigin to fit CanPrev less an 8-pixel margin and centres it. It never enlarges the
    ''' image, because each ratio is floored at 1, and the larger of the two ratios decides the
    ''' scale.
    ''' </summary>
    Public Sub CalcNewPict()
        Dim myPict As New PictureBox, LocOrigin As Graphics
        Dim ViewWidth, ViewHeight As Integer
        Dim ConKRat, ConJRat As Single
        BckBit = New Bitmap(CanPrev.Width, CanPrev.Height)
        myPict.Image = BckBit
        LocOrigin = LocOrigin.FromImage(BckBit)
        LocOrigin.Clear(Color.White)
        ConJRat = pOrigin.Width / (CanPrev.Width - 8)
        ConKRat = pOrigin.Height / (CanPrev.Height - 8)
        If ConJRat < 1 Then ConJRat = 1
        If ConKRat < 1 Then ConKRat = 1
        ' Example: a 1000x500 picture in a 258x208 box gives ratios 4 and 2.5, so it uses 4. The
        ' view is 250x125 with xmin = 4 and ymin = 41.
        If ConJRat > ConKRat Then
            ViewWidth = pOrigin.Width / ConJRat
            ViewHeight = pOrigin.Height / ConJRat
        Else
            ViewWidth = pOrigin.Width / ConKRat
            ViewHeight = pOrigin.Height / ConKRat
        End If

        xmin = (CanPrev.Width - ViewWidth) \ 2
        xmax = xmin + ViewWidth
        ymin = (CanPrev.Height - ViewHeight) \ 2
        ymax = ymin + ViewHeight
        LocOrigin.DrawImage(pOrigin, New Rectangle(xmin, ymin, ViewWidth, ViewHeight), New Rectangle(0, 0, pOrigin.Width, pOrigin.Height), GraphicsUnit.Pixel)

        CanPrev.Image = BckBit
        ' Any new preview resets the selection to cover the whole image.
        x0 = xmin : y0 = ymin
        x1 = xmax : y1 = ymax
        CanPrev.Refresh()

    End Sub

    ''' <summary>
    ''' Switches between a rectangular and an elliptical selection. The button caption comes from
    ''' LangRef entry 55 or 54, and Refresh redraws the frame in the new shape.
    ''' </summary>
    Private Sub BvbMode_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BvbMode.Click
        SelMode = Not SelMode
        If SelMode Then
            BvbMode.Text = nthfield(LangRef(55), Sprooch + 1)
        Else
            BvbMode.Text = nthfield(LangRef(54), Sprooch + 1)
        End If
        CanPrev.Refresh()
    End Sub

    Private Sub CanPrev_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CanPrev.Click

    End Sub

    ''' <summary>
    ''' Chooses the drag mode from where the button went down. Each handle zone is a strip about 5
    ''' pixels wide just inside the frame's edge. Corners are tested before edge midpoints, so a
    ''' click in an overlapping zone picks the corner. The blink timer is stopped so it cannot draw
    ''' over the frame during the drag.
    ''' </summary>
    Private Sub CanPrev_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles CanPrev.MouseDown
        Dim X As Single = eventArgs.X
        Dim Y As Single = eventArgs.Y
        Timer1.Enabled = False
        If (X > x1 - 5 And X < x1) And (Y > y1 - 5 And Y < y1) Then
            StartX = x0 : StartY = y0
            OldX = StartX : OldY = StartY
            DoIt = 1
        ElseIf (X > x1 - 5 And X < x1) And (Y > y0 And Y < y0 + 5) Then
            StartX = x0 : StartY = y1
            OldX = StartX : OldY = StartY
            DoIt = 6
        ElseIf (X > x0 And X < x0 + 5) And (Y > y1 - 5 And Y < y1) Then
            DoIt = 7
            StartX = x1 : StartY = y0
            OldX = StartX : OldY = StartY
        ElseIf (X > x0 And X < x0 + 5) And (Y > y0 And Y < y0 + 5) Then
            StartX = x1 : StartY = y1
            OldX = StartX : OldY = StartY
            DoIt = 8
        ElseIf (X > x1 - 5 And X < x1) And (Y > y0 + (y1 - y0) \ 2 - 2 And Y < y0 + (y1 - y0) \ 2 + 3) Then
            StartX = x0 : StartY = y0
            OldX = StartX : OldY = StartY
            DoIt = 2
        ElseIf (X > x0 And X < x0 + 5) And (Y > y0 + (y1 - y0) \ 2 - 2 And Y < y0 + (y1 - y0) \ 2 + 3) Then
            StartX = x1 : StartY = y0
            OldX = StartX : OldY = StartY
            DoIt = 4
        ElseIf (X > x0 + (x1 - x0) \ 2 - 2 And X < x0 + (x1 - x0) \ 2 + 3) And (Y > y1 - 5 And Y < y1) Then
            StartX = x0 : StartY = y0
            OldX = StartX : OldY = StartY
            DoIt = 3
        ElseIf (X > x0 + (x1 - x0) \ 2 - 2 And X < x0 + (x1 - x0) \ 2 + 3) And (Y > y0 And Y < y0 + 5) Then
            StartX = x0 : StartY = y1
            OldX = StartX : OldY = StartY
            DoIt = 5
        ElseIf (CkB1.Checked And (X > x0 And X < x1) And (Y > y0 And Y < y1)) Then
            DoIt = 9
            StartX = x0 : StartY = y0
            OldX = x1 : OldY = y1
            ofx = X - x0
            ofy = Y - y0
        Else
        End If
    End Sub

    ''' <summary>
    ''' Runs on every pointer move, with or without a drag. It redraws the scaled image into a fresh
    ''' BckBit, applies the active drag to the frame, and then picks a cursor for whatever lies
    ''' under the pointer.
    ''' </summary>
    Private Sub CanPrev_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles CanPrev.MouseMove
        Dim X As Single = eventArgs.X
        Dim Y As Single = eventArgs.Y
        Dim myPict As New PictureBox, LocOrigin As Graphics
        Dim xinc, yinc As Integer
        Dim CalcWidt, CalcHght As Integer
        Dim Calcratio As Single
        Dim CorrMouse As Boolean
        Dim OldBit As Bitmap = BckBit
        BckBit = New Bitmap(CanPrev.Width, CanPrev.Height)
        ' The replaced bitmap is disposed only when it is neither the control's current Image nor
        ' pOrigin, because those are still in use.
        If OldBit IsNot Nothing AndAlso OldBit IsNot CanPrev.Image AndAlso OldBit IsNot pOrigin Then OldBit.Dispose()
        myPict.Image = BckBit
        LocOrigin = LocOrigin.FromImage(BckBit)
        LocOrigin.DrawImage(pOrigin, New Rectangle(xmin, ymin, xmax - xmin, ymax - ymin), New Rectangle(0, 0, pOrigin.Width, pOrigin.Height), GraphicsUnit.Pixel)
        ' A move keeps the frame's size. The limits passed to XYCalc for the left edge are xmin
        ' and xmax minus the width, and the same applies vertically.
        If DoIt = 9 Then
            xinc = x1 - x0
            x0 = XYCalc(X - ofx, xmin, xmax - xinc)
            x1 = x0 + xinc
            yinc = y1 - y0
            y0 = XYCalc(Y - ofy, ymin, ymax - yinc)
            y1 = y0 + yinc
            LocOrigin.DrawRectangle(New Pen(Color.Black), New Rectangle(x0, y0, x1 - x0, y1 - y0))
            If SelMode Then
                LocOrigin.DrawEllipse(New Pen(Color.Black), New Rectangle(x0, y0, x1 - x0, y1 - y0))
            End If
            CanPrev.Refresh()
            StartX = x0 : StartY = y0
            OldX = x1 : OldY = y1
        End If
        ' Bottom-right drag: the limits passed for the moving corner are 9 pixels past x0,y0 and
        ' xmax,ymax. With CkB1 checked the frame is then fitted to the aspect ratio, the same way
        ' as in CalcProp, anchored at x0,y0.
        If DoIt = 1 Then
            x1 = XYCalc(X, x0 + 9, xmax)
            y1 = XYCalc(Y, y0 + 9, ymax)
            If CkB1.Checked Then
                Calcratio = MaxPrWidth / MaxPrHeight
                CalcHght = y1 - y0
                CalcWidt = Calcratio * CalcHght
                If CalcWidt > x1 - x0 Then
                    CalcWidt = x1 - x0
                    CalcHght = (CalcWidt / Calcratio)
                End If
                x1 = x0 + CalcWidt
                y1 = y0 + CalcHght
            End If
            LocOrigin.DrawRectangle(New Pen(Color.Black), New Rectangle(x0, y0, x1 - x0, y1 - y0))
            If SelMode Then
                LocOrigin.DrawEllipse(New Pen(Color.Black), New Rectangle(x0, y0, x1 - x0, y1 - y0))
            End If
            CanPrev.Refresh()
            OldX = x1 : OldY = y1
        End If
        ' Top-left drag: the fixed corner is x1,y1, so after the ratio fit the moving corner is
        ' placed back from that anchor.
        If DoIt = 8 Then
            x0 = XYCalc(X, xmin, x1 - 9)
            y0 = XYCalc(Y, ymin, y1 - 9)
            If CkB1.Checked Then
                Calcratio = MaxPrWidth / MaxPrHeight
                CalcHght = y1 - y0
                CalcWidt = CInt(Calcratio * CalcHght)
                If CalcWidt > x1 - x0 Then
                    CalcWidt = x1 - x0
                    CalcHght = (CalcWidt / Calcratio)
                End If
                x0 = x1 - CalcWidt
                y0 = y1 - CalcHght
            End If
            LocOrigin.DrawRectangle(New Pen(Color.Black), New Rectangle(x1, y1, x0 - x1, y0 - y1))
            If SelMode Then
                LocOrigin.DrawEllipse(New Pen(Color.Black), New Rectangle(x1, y1, x0 - x1, y0 - y1))
            End If
            CanPrev.Refresh()
            OldX = x0 : OldY = y0
        End If
        ' Bottom-left drag: x1 and y0 stay fixed, and the ratio fit moves x0 left of x1 and y1
        ' below y0.
        If DoIt = 7 Then
            x0 = XYCalc(X, xmin, x1 - 9)
            y1 = XYCalc(Y, y0 + 9, ymax)
            If CkB1.Checked Then
                Calcratio = MaxPrWidth / MaxPrHeight
                CalcHght = y1 - y0
                CalcWidt = CInt(Calcratio * CalcHght)
                If CalcWidt > x1 - x0 Then
                    CalcWidt = x1 - x0
                    CalcHght = (CalcWidt / Calcratio)
                End If
                x0 = x1 - CalcWidt
                y1 = y0 + CalcHght
            End If
            LocOrigin.DrawRectangle(New Pen(Color.Black), New Rectangle(x1, y0, x0 - x1, y1 - y0))
            If SelMode Then
                LocOrigin.DrawEllipse(New Pen(Color.Black), New Rectangle(x1, y0, x0 - x1, y1 - y0))
            End If
            CanPrev.Refresh()
            OldX = x0 : OldY = y1
        End If
        ' Top-right drag: x0 and y1 stay fixed, and the ratio fit moves x1 right of x0 and y0
        ' above y1.
        If DoIt = 6 Then
            x1 = XYCalc(X, x0 + 9, xmax)
            y0 = XYCalc(Y, ymin, y1 - 9)
            If CkB1.Checked Then
                Calcratio = MaxPrWidth / MaxPrHeight
                CalcHght = y1 - y0
                CalcWidt = CInt(Calcratio * CalcHght)
                If CalcWidt > x1 - x0 Then
                    CalcWidt = x1 - x0
                    CalcHght = (CalcWidt / Calcratio)
                End If
                x1 = x0 + CalcWidt
                y0 = y1 - CalcHght
            End If
            LocOrigin.DrawRectangle(New Pen(Color.Black), New Rectangle(x0, y1, x1 - x0, y0 - y1))
            If SelMode Then
                LocOrigin.DrawEllipse(New Pen(Color.Black), New Rectangle(x0, y1, x1 - x0, y0 - y1))
            End If
            CanPrev.Refresh()
            OldX = x1 : OldY = y0
        End If
        ' Right-middle drag. With CkB1 checked, changing one side alone would break the ratio, so
        ' the whole frame slides horizontally at its current width instead. The middle-handle
        ' branches below behave the same way.
        If DoIt = 2 Then
            If CkB1.Checked Then
                CalcWidt = x1 - x0
                x1 = XYCalc(X, xmin + CalcWidt, xmax)
                x0 = x1 - CalcWidt
            Else
                x1 = XYCalc(X, x0 + 9, xmax)
            End If
            LocOrigin.DrawRectangle(New Pen(Color.Black), New Rectangle(x0, y0, x1 - x0, y1 - y0))
            If SelMode Then
                LocOrigin.DrawEllipse(New Pen(Color.Black), New Rectangle(x0, y0, x1 - x0, y1 - y0))
            End If
            CanPrev.Refresh()
            OldX = x1 : OldY = y1
        End If
        ' Left-middle drag: either the frame slides at fixed width, or only x0 moves while staying
        ' at least 9 pixels left of x1.
        If DoIt = 4 Then
            If CkB1.Checked Then
                CalcWidt = x1 - x0
                x0 = XYCalc(X, xmin, xmax - CalcWidt)
                x1 = x0 + CalcWidt
            Else
                x0 = XYCalc(X, xmin, x1 - 9)
            End If
            LocOrigin.DrawRectangle(New Pen(Color.Black), New Rectangle(x1, y0, x0 - x1, y1 - y0))
            If SelMode Then
                LocOrigin.DrawEllipse(New Pen(Color.Black), New Rectangle(x1, y0, x0 - x1, y1 - y0))
            End If
            CanPrev.Refresh()
            OldX = x0 : OldY = y1
        End If
        ' Bottom-middle drag: either the frame slides vertically at fixed height, or only y1
        ' moves.
        If DoIt = 3 Then
            If CkB1.Checked Then
                CalcHght = y1 - y0
                y1 = XYCalc(Y, ymin + CalcHght, ymax)
                y0 = y1 - CalcHght
            Else
                y1 = XYCalc(Y, y0 + 9, ymax)
            End If
            LocOrigin.DrawRectangle(New Pen(Color.Black), New Rectangle(x0, y0, x1 - x0, y1 - y0))
            If SelMode Then
                LocOrigin.DrawEllipse(New Pen(Color.Black), New Rectangle(x0, y0, x1 - x0, y1 - y0))
            End If
            CanPrev.Refresh()
            OldX = x1 : OldY = y1
        End If
        ' Top-middle drag: either the frame slides vertically at fixed height, or only y0 moves.
        If DoIt = 5 Then
            If CkB1.Checked Then
                CalcHght = y1 - y0
                y0 = XYCalc(Y, ymin, ymax - CalcHght)
                y1 = y0 + CalcHght
            Else
                y0 = XYCalc(Y, ymin, y1 - 9)
            End If
            LocOrigin.DrawRectangle(New Pen(Color.Black), New Rectangle(x0, y1, x1 - x0, y0 - y1))
            If SelMode Then
                LocOrigin.DrawEllipse(New Pen(Color.Black), New Rectangle(x0, y1, x1 - x0, y0 - y1))
            End If
            CanPrev.Refresh()
            OldX = x1 : OldY = y0
        End If
        LocOrigin.Dispose()
        myPict.Dispose()
        ' The cursor tests run in sequence and each match overwrites the previous one. Because the
        ' handle tests come after the inside test, a handle's resize cursor wins over the move
        ' cursor. Arrow is used only when nothing matched.
        CorrMouse = False
        If (X > x0 And X < x1) And (Y > y0 And Y < y1) Then
            If CkB1.Checked Then
                CanPrev.Cursor = System.Windows.Forms.Cursors.SizeAll
                CorrMouse = True
            End If
        End If
        If (X > x1 - 5 And X < x1) And (Y > y1 - 5 And Y < y1) Then
            CanPrev.Cursor = System.Windows.Forms.Cursors.SizeNWSE
            CorrMouse = True
        End If
        If (X > x0 And X < x0 + 5) And (Y > y1 - 5 And Y < y1) Then
            CanPrev.Cursor = System.Windows.Forms.Cursors.SizeNESW
            CorrMouse = True
        End If
        If (X > x1 - 5 And X < x1) And (Y > y0 And Y < y0 + 5) Then
            CanPrev.Cursor = System.Windows.Forms.Cursors.SizeNESW
            CorrMouse = True
        End If
        If (X > x0 And X < x0 + 5) And (Y > y0 And Y < y0 + 5) Then
            CanPrev.Cursor = System.Windows.Forms.Cursors.SizeNWSE
            CorrMouse = True
        End If
        If (X > x1 - 5 And X < x1) And (Y > y0 + (y1 - y0) \ 2 - 2 And Y < y0 + (y1 - y0) \ 2 + 3) Then
            CanPrev.Cursor = System.Windows.Forms.Cursors.SizeWE
            CorrMouse = True
        End If
        If (X > x0 And X < x0 + 5) And (Y > y0 + (y1 - y0) \ 2 - 2 And Y < y0 + (y1 - y0) \ 2 + 3) Then
            CanPrev.Cursor = System.Windows.Forms.Cursors.SizeWE
            CorrMouse = True
        End If
        If (X > x0 + (x1 - x0) \ 2 - 2 And X < x0 + (x1 - x0) \ 2 + 3) And (Y > y1 - 5 And Y < y1) Then
            CanPrev.Cursor = System.Windows.Forms.Cursors.SizeNS
            CorrMouse = True
        End If
        If (X > x0 + (x1 - x0) \ 2 - 2 And X < x0 + (x1 - x0) \ 2 + 3) And (Y > y0 And Y < y0 + 5) Then
            CanPrev.Cursor = System.Windows.Forms.Cursors.SizeNS
            CorrMouse = True
        End If
        If Not CorrMouse Then
            CanPrev.Cursor = System.Windows.Forms.Cursors.Arrow
        End If
    End Sub

    ''' <summary>
    ''' Draws the preview, then a checkerboard-hatched frame one pixel short on the right and bottom
    ''' so it stays inside x1,y1. It then draws eight handles, each a black 5x5 square on a slightly
    ''' larger white one, at the spots MouseDown tests.
    ''' </summary>
    Private Sub CanPrev_Paint(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.PaintEventArgs) Handles CanPrev.Paint
        Dim g As Graphics = eventArgs.Graphics
        g.DrawImage(BckBit, New Point(0, 0))
        g.DrawRectangle(New Pen(New Drawing2D.HatchBrush(Drawing2D.HatchStyle.LargeCheckerBoard, Color.White, Color.Black)), New Rectangle(x0, y0, x1 - x0 - 1, y1 - y0 - 1))
        If SelMode Then
            g.DrawEllipse(New Pen(New Drawing2D.HatchBrush(Drawing2D.HatchStyle.LargeCheckerBoard, Color.White, Color.Black)), New Rectangle(x0, y0, x1 - x0 - 1, y1 - y0 - 1))
        End If
        g.FillRectangle(New SolidBrush(Color.White), New Rectangle(x1 - 7, y1 - 7, 6, 6))
        g.FillRectangle(New SolidBrush(Color.White), New Rectangle(x0 + 1, y0 + 1, 6, 6))
        g.FillRectangle(New SolidBrush(Color.White), New Rectangle(x1 - 7, y0 + 1, 6, 6))
        g.FillRectangle(New SolidBrush(Color.White), New Rectangle(x0 + 1, y1 - 7, 6, 6))
        g.FillRectangle(New SolidBrush(Color.White), New Rectangle(x1 - (x1 - x0) \ 2 - 3, y1 - 7, 7, 6))
        g.FillRectangle(New SolidBrush(Color.White), New Rectangle(x1 - (x1 - x0) \ 2 - 3, y0 + 1, 7, 6))
        g.FillRectangle(New SolidBrush(Color.White), New Rectangle(x1 - 7, y1 - (y1 - y0) \ 2 - 3, 6, 7))
        g.FillRectangle(New SolidBrush(Color.White), New Rectangle(x0 + 1, y1 - (y1 - y0) \ 2 - 3, 6, 7))
        g.FillRectangle(New SolidBrush(Color.Black), New Rectangle(x1 - 6, y1 - 6, 5, 5))
        g.FillRectangle(New SolidBrush(Color.Black), New Rectangle(x0 + 1, y0 + 1, 5, 5))
        g.FillRectangle(New SolidBrush(Color.Black), New Rectangle(x1 - 6, y0 + 1, 5, 5))
        g.FillRectangle(New SolidBrush(Color.Black), New Rectangle(x0 + 1, y1 - 6, 5, 5))
        g.FillRectangle(New SolidBrush(Color.Black), New Rectangle(x1 - (x1 - x0) \ 2 - 2, y1 - 6, 5, 5))
        g.FillRectangle(New SolidBrush(Color.Black), New Rectangle(x1 - (x1 - x0) \ 2 - 2, y0 + 1, 5, 5))
        g.FillRectangle(New SolidBrush(Color.Black), New Rectangle(x1 - 6, y1 - (y1 - y0) \ 2 - 2, 5, 5))
        g.FillRectangle(New SolidBrush(Color.Black), New Rectangle(x0 + 1, y1 - (y1 - y0) \ 2 - 2, 5, 5))
    End Sub

    ''' <summary>
    ''' Makes the frame blink while the pointer is up by swapping the hatch's two colours on each
    ''' tick. It draws straight onto the control, so the next Refresh wipes it. It only runs when
    ''' MultiSel is positive and TextIsEdited is not 1.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer1.Tick
        If MultiSel > 0 Then
            If TextIsEdited <> 1 Then
                OldTimerMode = Not OldTimerMode
                Using cPnt As Graphics = CanPrev.CreateGraphics()
                    If OldTimerMode Then
                        Using hb As New Drawing2D.HatchBrush(Drawing2D.HatchStyle.LargeCheckerBoard, Color.White, Color.Black), hp As New Pen(hb)
                            cPnt.DrawRectangle(hp, New Rectangle(x0, y0, x1 - x0 - 1, y1 - y0 - 1))
                        End Using
                    Else
                        Using hb As New Drawing2D.HatchBrush(Drawing2D.HatchStyle.LargeCheckerBoard, Color.Black, Color.White), hp As New Pen(hb)
                            cPnt.DrawRectangle(hp, New Rectangle(x0, y0, x1 - x0 - 1, y1 - y0 - 1))
                        End Using
                    End If
                End Using
            End If
        End If
    End Sub

    ''' <summary>
    ''' Ends any drag, so later moves only update the cursor, and restarts the blinking.
    ''' </summary>
    Private Sub CanPrev_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles CanPrev.MouseUp
        Timer1.Enabled = True
        DoIt = 0
        CanPrev.Refresh()
    End Sub

    ''' <summary>
    ''' Toggling the ratio lock discards the current frame and re-fits a new one at the top-left
    ''' corner.
    ''' </summary>
    Private Sub CkB1_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CkB1.CheckedChanged
        CalcProp()
    End Sub

    ''' <summary>
    ''' Applies the selection to the full-size picture: a crop when RobSel0 is checked, otherwise
    ''' the selected area is painted white. The result then becomes pOrigin, is saved, and is
    ''' recorded for undo.
    ''' </summary>
    Private Sub Button4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button4.Click
        Dim myPict As New PictureBox, LocOrigin As Graphics
        Dim Calcratio As Single
        Dim PictWidt, PictHght As Integer
        Dim StartPointX, StartPointY As Integer
        ' One factor, taken from the widths, converts both axes back to source pixels. This works
        ' because the preview keeps the picture's proportions. Example: source width 1000 over a
        ' view width of 250 gives 4, so a frame 10 pixels right of xmin and 50 wide maps to x 40,
        ' width 200.
        Calcratio = pOrigin.Width / (xmax - xmin)
        PictWidt = (x1 - x0) * Calcratio
        PictHght = (y1 - y0) * Calcratio
        StartPointX = (x0 - xmin) * Calcratio
        StartPointY = (y0 - ymin) * Calcratio
        Calcratio = pOrigin.Width / (xmax - xmin)
        If RobSel0.Checked = True Then
            BckBit = New Bitmap(PictWidt, PictHght)
            myPict.Image = BckBit
            LocOrigin = LocOrigin.FromImage(BckBit)
            ' An elliptical crop clips drawing to the ellipse, so pixels outside it stay as they
            ' were in the new bitmap.
            If SelMode = True Then
                Dim myFrame As New Drawing2D.GraphicsPath

                myFrame.AddEllipse(New Rectangle(0, 0, BckBit.Width - 1, BckBit.Height - 1))
                LocOrigin.SetClip(myFrame)
                LocOrigin.DrawImage(pOrigin, New Rectangle(0, 0, BckBit.Width, BckBit.Height), New Rectangle(StartPointX, StartPointY, PictWidt, PictHght), GraphicsUnit.Pixel)
                If ChkBorder.Checked = True Then
                    LocOrigin.DrawEllipse(New Pen(Color.Black), New Rectangle(0, 0, BckBit.Width - 1, BckBit.Height - 1))
                End If
            Else
                LocOrigin.DrawImage(pOrigin, New Rectangle(0, 0, BckBit.Width, BckBit.Height), New Rectangle(StartPointX, StartPointY, PictWidt, PictHght), GraphicsUnit.Pixel)
                If ChkBorder.Checked = True Then
                    LocOrigin.DrawRectangle(New Pen(Color.Black), New Rectangle(0, 0, BckBit.Width - 1, BckBit.Height - 1))
                End If
            End If
        Else
            ' Erase mode keeps the picture's full size and paints only the selected shape white,
            ' with an optional black outline.
            BckBit = New Bitmap(pOrigin.Width, pOrigin.Height)
            myPict.Image = BckBit
            LocOrigin = LocOrigin.FromImage(BckBit)
            LocOrigin.DrawImage(pOrigin, New Point(0, 0))
            If SelMode Then
                LocOrigin.FillEllipse(New SolidBrush(Color.White), New Rectangle(StartPointX, StartPointY, PictWidt - 1, PictHght - 1))

                If ChkBorder.Checked = True Then
                    LocOrigin.DrawEllipse(New Pen(Color.Black), New Rectangle(StartPointX, StartPointY, PictWidt - 1, PictHght - 1))
                End If
            Else
                LocOrigin.FillRectangle(New SolidBrush(Color.White), New Rectangle(StartPointX, StartPointY, PictWidt - 1, PictHght - 1))

                If ChkBorder.Checked = True Then
                    LocOrigin.DrawRectangle(New Pen(Color.Black), New Rectangle(StartPointX, StartPointY, PictWidt - 1, PictHght - 1))
                End If
            End If
        End If

        LocOrigin.Dispose()
        pOrigin = BckBit
        ' The file name is built from page and object: SelPage 2 with ObjPtr 5 gives PMB105.bmp.
        ' LTrim removes the leading space that Str adds to positive numbers.
        pOrigin.Save(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)) & ".bmp")
        Suffix(SelPage - 1, ObjPtr) = ".bmp"
        ' The snapshot is taken after pOrigin holds the result, so the newest undo file always
        ' matches the saved picture.
        SetUndo()
        If CkB1.Checked Then
            ReCenter(SelPage - 1, ObjPtr, pOrigin.Width, pOrigin.Height)
        Else
            RePosition(SelPage - 1, ObjPtr, pOrigin.Width, pOrigin.Height, 0)
        End If
        ' The preview is rebuilt for the new picture, and the selection again covers all of it.
        CalcNewPict()
        CanPrev.Refresh()
    End Sub

    ''' <summary>
    ''' The test is the same as RedoUndoI &lt; RedoUndoIcount. It steps forward one snapshot, makes
    ''' it the picture, and writes it back as the object's file.
    ''' </summary>
    Private Sub DoRedo()
        If RedoUndoI + 1 < RedoUndoIcount + 1 Then
            RedoUndoI = RedoUndoI + 1
            Dim LocOrigin As Graphics
            Dim myOrigin As Bitmap = Image.FromFile(ItemsPath & "UndoBitmap" & LTrim(Str(RedoUndoI)) & ".bmp")
            ' The loaded image is copied into a fresh bitmap and then disposed, so pOrigin does
            ' not keep the snapshot file open, as images loaded with Image.FromFile do.
            pOrigin = New Bitmap(myOrigin.Width, myOrigin.Height)
            LocOrigin = LocOrigin.FromImage(pOrigin)
            LocOrigin.DrawImage(myOrigin, New Point(0, 0))
            LocOrigin.Dispose()
            myOrigin.Save(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)) & ".bmp")
            myOrigin.Dispose()
            ReCenter(SelPage - 1, ObjPtr, pOrigin.Width, pOrigin.Height)
            CalcNewPict()
        End If
        SetStatusRedoUndo()
    End Sub

    ''' <summary>
    ''' Steps back one snapshot while the index is at least 1. Otherwise it only refreshes the
    ''' button states.
    ''' </summary>
    Private Sub DoUndo()
        If RedoUndoI - 1 >= 0 Then
            RedoUndoI = RedoUndoI - 1
            Dim LocOrigin As Graphics
            Dim myOrigin As Bitmap = Image.FromFile(ItemsPath & "UndoBitmap" & LTrim(Str(RedoUndoI)) & ".bmp")
            pOrigin = New Bitmap(myOrigin.Width, myOrigin.Height)
            LocOrigin = LocOrigin.FromImage(pOrigin)
            LocOrigin.DrawImage(myOrigin, New Point(0, 0))
            LocOrigin.Dispose()
            myOrigin.Save(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)) & ".bmp")
            myOrigin.Dispose()
            ReCenter(SelPage - 1, ObjPtr, pOrigin.Width, pOrigin.Height)
            CalcNewPict()
        End If
        SetStatusRedoUndo()
    End Sub

    Private Sub SetStatusRedoUndo()
        PubUndo.Enabled = Undovalue()
        PubRedo.Enabled = Redovalue()
    End Sub

    ''' <summary>
    ''' Recording a snapshot drops any redo history: the count becomes the current index plus one.
    ''' Example: at index 3 with count 5, the new snapshot is written as file 4, the count becomes
    ''' 4, and redo is disabled.
    ''' </summary>
    Private Sub SetUndo()
        Dim LocOrigin As Graphics
        RedoUndoIcount = RedoUndoI
        RedoUndoIcount += 1
        RedoUndoI = RedoUndoIcount
        ' This local bitmap shadows the BckBit field, so taking a snapshot leaves the preview
        ' image untouched.
        Dim BckBit As New Bitmap(pOrigin.Width, pOrigin.Height)
        LocOrigin = LocOrigin.FromImage(BckBit)
        LocOrigin.DrawImage(pOrigin, New Point(0, 0))
        LocOrigin.Dispose()
        BckBit.Save(ItemsPath & "UndoBitmap" & LTrim(Str(RedoUndoIcount)) & ".bmp")
        BckBit.Dispose()
        SetStatusRedoUndo()
    End Sub

    ''' <summary>
    ''' Redo is offered only when some snapshot lies beyond the current index.
    ''' </summary>
    Private Function Redovalue() As Boolean
        If RedoUndoIcount > 0 And RedoUndoI < RedoUndoIcount Then
            Redovalue = True
        Else
            Redovalue = False
        End If
    End Function
    ''' <summary>
    ''' Undo is offered when the index is above 0 and not past the count.
    ''' </summary>
    Private Function Undovalue() As Boolean
        If RedoUndoI > 0 And RedoUndoI < RedoUndoIcount + 1 Then
            Undovalue = True
        Else
            Undovalue = False
        End If
    End Function
    Private Sub PubUndo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PubUndo.Click
        DoUndo()
    End Sub

    Private Sub PubRedo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PubRedo.Click
        DoRedo()
    End Sub
End Class
