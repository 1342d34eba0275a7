' Implements a zoomable bitmap editor with selection, text, pen, eraser, shape, frame, pipette and
' flood-fill tools, plus undo and redo kept as snapshot files. The full picture lives in BckBit.
' BckDrag is a view buffer that holds BckBit copied at offset BitLeft, BitTop, and CanBit's Paint
' stretches its ZoffX, ZoffY, wFact by hFact region by Fact. Tools draw previews into BckDrag
' while the mouse moves, and MouseUp copies BckDrag back into BckBit to commit them, after which
' SetUndo writes a snapshot. A cut region or rendered text floats in GetPict until FixGetPict
' stamps it into BckBit; tool switches, outside clicks and OK call it first.
Option Strict Off
Option Explicit On
Public Class FrmBitmap
    ''' <summary>
    ''' Cleared whenever a tool commits into BckBit; if it is still True at OK, the object slot is
    ''' cleared instead of a file being saved.
    ''' </summary>
    Public BitmapIsEmpty As Boolean
    ''' <summary>
    ''' 128 by 128 pattern shown in the fill swatch when fMuster is above 0.
    ''' </summary>
    Public FillMuster As Bitmap
	''' <summary>
	''' For the fill tool, fMuster 0 means no pattern and fGrad -1 means no gradient; with both at
	''' these values, the palette colour pattern is used.
	''' </summary>
	Dim fMuster, fGrad As Integer
    Public BckBitBox As PictureBox = New PictureBox
    ''' <summary>
    ''' Full-size picture being edited; it is the image written on OK and to every undo snapshot.
    ''' </summary>
    Public BckBit As Bitmap
    Public BckDragBox As PictureBox = New PictureBox
    ''' <summary>
    ''' View buffer holding BckBit shifted by BitLeft, BitTop plus any uncommitted tool preview. Its
    ''' pixel coordinates are the canvas coordinates e.X / Fact + ZoffX used by the mouse handlers.
    ''' </summary>
    Public BckDrag As Bitmap
    Public BckGridBox As PictureBox = New PictureBox
    Public BckGrid As Bitmap
	''' <summary>
	''' WasDragged holds only 0 or -1, and -1 means the floating image was moved since the last
	''' release. RedoUndoI is the snapshot now shown and RedoUndoIcount the highest valid snapshot
	''' number.
	''' </summary>
	Public WasDragged, RedoUndoI, RedoUndoIcount As Integer
    ''' <summary>
    ''' Zero or negative: the scroll position with its sign flipped, pinned by ScrollMeTo near the
    ''' far edge.
    ''' </summary>
    Public BitLeft, BitTop As Integer
    ''' <summary>
    ''' Origin inside BckDrag that Paint uses as its source; ScrollMeTo makes it non-zero only when
    ''' BitLeft or BitTop has been pinned.
    ''' </summary>
    Public ZoffX, ZoffY As Integer
    ''' <summary>
    ''' Fact is the zoom, doubled and halved between 1 and 8. wFact and hFact give the BckDrag
    ''' region painted into CanBit. bxFact and byFact count how far the canvas itself was enlarged.
    ''' cxFact and cyFact give each axis its mode: 0 scrolls, 1 enlarges the canvas, and 2 means the
    ''' canvas is set to exactly bxFact times the picture.
    ''' </summary>
    Public wFact, hFact, bxFact, byFact, cxFact, cyFact, Fact As Integer
	''' <summary>
	''' Selection rectangle in canvas coordinates with x0S &lt;= x1S and y0S &lt;= y1S; -1 marks no
	''' selection.
	''' </summary>
	Dim x0S, y0S, x1S, y1S As Integer
	''' <summary>
	''' x0, y0 is the press point and x1, y1 the latest point. xd, yd is where GetPict will be
	''' stamped. OffSetx, Offsety hold the grab offset inside the selection while it is moved, or
	''' the selection size once it is cut.
	''' </summary>
	Dim xd, yd, x0, y0, x1, y1, OffSetx, Offsety As Integer
    ''' <summary>
    ''' Flipped between 0 and -1 on each timer tick to alternate the outline pattern.
    ''' </summary>
    Private OldTimerMode As Integer
    ''' <summary>
    ''' Colour under the fill seed; FloodFill spreads only over pixels with exactly this ARGB value.
    ''' </summary>
    Dim StartColor As Color
    ''' <summary>
    ''' Drag mode set in MouseDown and reset in MouseUp: 0 none, 1 shape preview, 2 selection rubber
    ''' band, 3 moving the floating image, 4 pen, 5 eraser.
    ''' </summary>
    Dim DoIt As Integer
    ''' <summary>
    ''' pFill is the 128 by 128 tile that FloodFill paints with; GetPict is the floating cut-out or
    ''' rendered text.
    ''' </summary>
    Dim pFill, GetPict As Bitmap

	Public Sub New()
        MyBase.New()
		'Dieser Aufruf ist für den Designer erforderlich.
		InitializeComponent()
    End Sub

    ''' <summary>
    ''' Centres the form on the primary screen and resets the fill tool to palette 20 in black and
    ''' white, with no pattern or gradient, before drawing its swatch.
    ''' </summary>
    Private Sub FrmBitmap_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Left = (Screen.PrimaryScreen.Bounds.Width - Me.Width) \ 2
        Me.Top = (Screen.PrimaryScreen.Bounds.Height - Me.Height) \ 2
        fGrad = -1 : fMuster = 0
        FillMuster = New Bitmap(128, 128) : Module1.FillPicture(FillMuster, DataForm.F13.Image)
        FillInPal = 20 : FillInColor = Color.Black : FillInColorPal = Color.White
        UpdateCanFillFill()
    End Sub

    ''' <summary>
    ''' Commits any floating image, then either clears the object slot or saves BckBit under a name
    ''' built from page and object. For page 2, object 5 the name is PMB105.bmp: Str gives " 105"
    ''' and LTrim drops the space. BckBit is disposed here, so it has to be replaced before
    ''' Activated draws from it again.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PushOk.Click
        FixGetPict()
        If BitmapIsEmpty Then
            ObjIs(SelPage - 1, ObjPtr) = 0
        Else
            BckBit.Save(ItemsPath & "PMB" & LTrim(Str(ObjPtr + 100 * (SelPage - 1))) & ".bmp", _
                System.Drawing.Imaging.ImageFormat.Bmp)
            Suffix(SelPage - 1, ObjPtr) = ".bmp"
        End If
        Timer1.Enabled = False
        BckBit.Dispose()
        Me.Hide()
        DlgEdit.Show() : DlgEdit.Repaint()
    End Sub

    ''' <summary>
    ''' Runs each time the form gains focus. It restores the zoom label, redraws the three swatches
    ''' and rebuilds the view buffer from BckBit at the current scroll offset.
    ''' </summary>
    Private Sub FrmBitmap_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' A zero Fact is raised to 1 so the zoom label, Paint and the mouse conversions divide by
        ' a valid zoom.
        If Fact = 0 Then Fact = 1
        SttZoom.Text = "x " & Str(Fact)
        UpdateCanInFill()
        UpdateCanOutFill()
        UpdateCanFillFill()
        Dim Graph As Graphics = Graphics.FromImage(DlgBitmap.BckDrag)
        Graph.DrawImage(BckBit, New RectangleF(0, 0, BckDrag.Width, BckDrag.Height), _
           New RectangleF(0 - BitLeft, 0 - BitTop, BckDrag.Width, BckDrag.Height), _
           GraphicsUnit.Pixel)

        CanBit.Refresh()
    End Sub

    ''' <summary>
    ''' Nearest-neighbour scaling keeps each picture pixel a sharp Fact by Fact block. With Fact 4
    ''' and a 400 pixel canvas, wFact is 100, so 100 buffer pixels fill the width.
    ''' </summary>
    Private Sub CanBit_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles CanBit.Paint
        With e
            .Graphics.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor
            .Graphics.DrawImage(BckDrag, New RectangleF(0, 0, CanBit.Width, CanBit.Height), _
                 New RectangleF(ZoffX, ZoffY, wFact, hFact), GraphicsUnit.Pixel)
        End With
    End Sub

    ''' <summary>
    ''' ScrollMeTo takes negated scroll values. The vertical value is rebuilt as BitTop - ZoffY,
    ''' which equals -ScBV.Value even after ScrollMeTo has split it, so the other axis stays put.
    ''' </summary>
    Private Sub ScBH_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ScBH.ValueChanged
        ScrollMeTo(0 - ScBH.Value, BitTop - ZoffY)
    End Sub

    ''' <summary>
    ''' Mirror of the horizontal handler; BitLeft - ZoffX rebuilds -ScBH.Value.
    ''' </summary>
    Private Sub ScBV_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ScBV.ValueChanged
        ScrollMeTo(BitLeft - ZoffX, 0 - ScBV.Value)
    End Sub

    ''' <summary>
    ''' Opens the pen size menu at the outline swatch; its items all end in CommonMps.
    ''' </summary>
    Private Sub CanOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CanOut.Click
        CMPensize.Show(CanOut, New Point(6, 6))
    End Sub

    ''' <summary>
    ''' Makes buttons 0 to 10 behave as one radio group, then stamps any floating image before the
    ''' new tool takes over. Button 10 is a one-shot action that frames the picture and releases
    ''' itself. Button 1 opens the text editor overlay.
    ''' </summary>
    Private Sub TBbitmap_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles TBbitmap.ButtonClick
        Dim Graph As Graphics
        Dim T, ToolButton As Integer
        ToolButton = TBbitmap.Buttons.IndexOf(e.Button)
        For T = 0 To 10
            TBbitmap.Buttons(T).Pushed = (T = ToolButton)
        Next
        FixGetPict()
        If TBbitmap.Buttons(10).Pushed Then
            GetGlobalVectParameters(VectDef)
            If PenSize > 0 Then
                Graph = Graphics.FromImage(BckBit)
                ' The palette colour pattern is used only when the outline has neither a pattern
                ' nor a gradient.
                If VectoMuster = 0 And VectoGrad = -1 Then
                    Dim PenTextureP As New TextureBrush(MakeColorMuster(OutPal - 1, OutColor, OutColorPal))
                    ' The PenSize \ 2 offset keeps the stroke inside the picture. With PenSize 6
                    ' on a 100 by 80 picture, the rectangle is at (3, 3), 94 by 74, and the stroke
                    ' covers 0 to 100.
                    Graph.DrawRectangle(New Pen(PenTextureP, PenSize), PenSize \ 2, PenSize \ 2, BckBit.Width - PenSize, BckBit.Height - PenSize)
                End If
                If VectoMuster > 0 Then
                    Dim PenTextureP As New TextureBrush(MusterImage(VectoMuster - 1))
                    Graph.DrawRectangle(New Pen(PenTextureP, PenSize), PenSize \ 2, PenSize \ 2, BckBit.Width - PenSize, BckBit.Height - PenSize)
                End If
                If VectoGrad > -1 Then
                    GradPath(Graph, VectoGrad, OutColor, OutColorPal, New RectangleF(0, 0, BckBit.Width - 1, BckBit.Height - 1), 1)
                End If
            End If
            ' Rebuild the view so the frame shows at once; the frame then counts as one undo step.
            Graph = Graphics.FromImage(BckDrag)
            Graph.DrawImage(BckBit, New Rectangle(0, 0, BckDrag.Width, BckDrag.Height), _
                New Rectangle(0 - BitLeft, 0 - BitTop, BckDrag.Width, BckDrag.Height), _
                GraphicsUnit.Pixel)
            TBbitmap.Buttons(10).Pushed = False
            BitmapIsEmpty = False
            CanBit.Refresh()
            SetUndo()
        End If
        ' Lays the rich text box over the canvas, 18 pixels smaller, with the finish button under
        ' it. The button is at least 80 wide and centred under a narrower box: a 60-wide box at
        ' Left 10 gets its button at Left 9. OK, the canvas and the tool group stay disabled until
        ' BvbBitText_Click restores them.
        If TBbitmap.Buttons(1).Pushed Then
            WstBitmap.Enabled = True
            WstBitmap.Text = ""
            WstBitmap.Visible = True
            WstBitmap.Width = CanBit.Width - 18
            WstBitmap.Height = CanBit.Height - 18
            WstBitmap.Left = CanBit.Left + 4
            WstBitmap.Top = CanBit.Top + 4
            TextIsEdited = 1
            If WstBitmap.Width < 80 Then
                BvbBitText.Width = 80
                BvbBitText.Left = WstBitmap.Left + 9 - (80 - WstBitmap.Width) \ 2
            Else
                BvbBitText.Width = WstBitmap.Width
                BvbBitText.Left = WstBitmap.Left + 9
            End If
            BvbBitText.Top = WstBitmap.Top + WstBitmap.Height + 8
            BvbBitText.Text = nthfield(LangRef(73), Sprooch + 1)
            BvbBitText.Visible = True
            DlgTextPalette.Height = 158
            PushOk.Enabled = False
            CanBit.Enabled = False
            GrpTools.Visible = False
            ' The text palette is placed just right of the text box, in screen coordinates.
            InitTextPalette(WstBitmap, DlgBitmap.Left + WstBitmap.Left + 8 + _
               WstBitmap.Width + 12, DlgBitmap.Top + WstBitmap.Top + 30)
        End If
    End Sub

    ''' <summary>
    ''' Moves one snapshot forward and reloads it from disk. The file is copied into a fresh bitmap
    ''' and the loaded one disposed, because Bitmap.FromFile keeps its file open and SetUndo may
    ''' overwrite that file later.
    ''' </summary>
    Private Sub DoRedo()
        Dim BitmapTmp As Bitmap
        Dim Graph As Graphics
        ' The selection is cleared rather than stamped, so a floating image is dropped along with
        ' it.
        x0S = -1 : y0S = -1 : x1S = -1 : y1S = -1 : OffSetx = -1
        ' Equivalent to RedoUndoI < RedoUndoIcount.
        If RedoUndoI + 1 < RedoUndoIcount + 1 Then
            RedoUndoI += 1
            BitmapTmp = Bitmap.FromFile(ItemsPath & "UndoBitmap" & LTrim(Str(RedoUndoI)) & ".bmp")
            BckBit = New Bitmap(BitmapTmp.Width, BitmapTmp.Height)
            Graph = Graphics.FromImage(BckBit)
            Graph.DrawImage(BitmapTmp, New Point(0, 0))
            BitmapTmp.Dispose()
            Graph = Graphics.FromImage(BckDrag)
            Graph.DrawImage(BckBit, New Rectangle(0, 0, BckDrag.Width, BckDrag.Height), _
                New Rectangle(0 - BitLeft, 0 - BitTop, BckDrag.Width, BckDrag.Height), _
                GraphicsUnit.Pixel)
            CanBit.Refresh()
        End If
        ' Button states are refreshed even when there was nothing to redo.
        SetStatusRedoUndo()
    End Sub


    ''' <summary>
    ''' Same as DoRedo one step back. Index 0 is allowed, so undoing the first step loads
    ''' UndoBitmap0.
    ''' </summary>
    Private Sub DoUndo()
        Dim BitmapTmp As Bitmap
        Dim Graph As Graphics
        x0S = -1 : y0S = -1 : x1S = -1 : y1S = -1 : OffSetx = -1
        If RedoUndoI - 1 >= 0 Then
            RedoUndoI -= 1
            BitmapTmp = Bitmap.FromFile(ItemsPath & "UndoBitmap" & LTrim(Str(RedoUndoI)) & ".bmp")
            BckBit = New Bitmap(BitmapTmp.Width, BitmapTmp.Height)
            Graph = Graphics.FromImage(BckBit)
            Graph.DrawImage(BitmapTmp, New Point(0, 0))
            BitmapTmp.Dispose()
            Graph = Graphics.FromImage(BckDrag)
            Graph.DrawImage(BckBit, New Rectangle(0, 0, BckDrag.Width, BckDrag.Height), _
                New Rectangle(0 - BitLeft, 0 - BitTop, BckDrag.Width, BckDrag.Height), _
                GraphicsUnit.Pixel)
            CanBit.Refresh()
        End If
        SetStatusRedoUndo()
    End Sub

    ''' <summary>
    ''' Sends the fill tool settings through the modal palette dialog and reads them back. fGrad
    ''' uses -1 for no gradient and is shifted by one for the dialog: fGrad 2 goes out as 3, and a
    ''' returned 3 comes back as 2.
    ''' </summary>
    Private Sub FillShowDlgFillInPalette()
        DlgFillInPalette.Palette = FillInPal
        DlgFillInPalette.c1 = FillInColor
        DlgFillInPalette.c2 = FillInColorPal
        DlgFillInPalette.Muster = fMuster
        DlgFillInPalette.Gradient = fGrad + 1
        InitDlgFillInPalette()
        FillInPal = DlgFillInPalette.Palette
        FillInColor = DlgFillInPalette.c1
        FillInColorPal = DlgFillInPalette.c2
        fMuster = DlgFillInPalette.Muster
        ' The pattern image is copied back only when a pattern was chosen.
        If fMuster > 0 Then FillPicture(FillMuster, DlgFillInPalette.FMuster)
        fGrad = DlgFillInPalette.Gradient - 1
        UpdateCanFillFill()
    End Sub

    ''' <summary>
    ''' Stamps the floating image into BckBit at xd, yd, clears the selection, rebuilds the view and
    ''' records an undo step.
    ''' </summary>
    Private Sub FixGetPict()
        Dim Graph As Graphics
        ' Only an x0S of 0 or more, with GetPict set, counts as a floating selection. Subtracting
        ' BitLeft and BitTop turns canvas coordinates into bitmap coordinates.
        If x0S >= 0 AndAlso GetPict IsNot Nothing Then
            Graph = Graphics.FromImage(BckBit)
            Graph.DrawImage(GetPict, xd - BitLeft, yd - BitTop)
            x0S = -1 : y0S = -1 : x1S = -1 : y1S = -1 : OffSetx = -1
            TBbitmap.Buttons(0).Pushed = False
            ' If the text tool is still active, it is released, and the saved rich text is loaded
            ' into MainForm.EdFM and rendered again with PrintText2Bitmap.
            If TBbitmap.Buttons(1).Pushed Then
                TBbitmap.Buttons(1).Pushed = False
                MainForm.EdFM.Enabled = True
                MainForm.EdFM.LoadFile(ItemsPath & "BitmapText")
                Graph = Graphics.FromImage(BckBit)
                Dim BitmapTmp As New Bitmap(CanBit.Width - 18, CanBit.Height - 18)
                Dim GraphTmp As Graphics = Graphics.FromImage(GetPict)
                PrintText.PrintText2Bitmap(MainForm.EdFM, GraphTmp, 0, 0, _
                     GetPict.Width - 1, GetPict.Height - 1)
                MainForm.EdFM.Enabled = False
                BitmapTmp.MakeTransparent(Color.White)
                Graph.DrawImage(BitmapTmp, xd - BitLeft, yd - BitTop, _
                    xd - BitLeft + CanBit.Width - 18, yd - BitTop + CanBit.Height - 18)
            End If
            Graph = Graphics.FromImage(BckDrag)
            Graph.DrawImage(BckBit, New Rectangle(0, 0, BckDrag.Width, BckDrag.Height), _
                New Rectangle(0 - BitLeft, 0 - BitTop, BckDrag.Width, BckDrag.Height), _
                GraphicsUnit.Pixel)
            SetUndo()
            CanBit.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Positions the dialog right of the tool group through the GlobalLeft and GlobalTop globals,
    ''' then shows it modally. Callers read the dialog's fields only after ShowDialog returns.
    ''' </summary>
    Private Sub InitDlgFillInPalette()
        GlobalLeft = Me.Left + GrpTools.Left + GrpTools.Width + 10
        GlobalTop = Me.Top + CanIn.Top - 20
        DlgFillInPalette.SetPalette()
        DlgFillInPalette.ShowDialog()
    End Sub

    ''' <summary>
    ''' Same round trip for the inner vector fill. GetGlobalVectParameters loads the current values
    ''' first, and RedefineVect runs after they change, before the swatch is redrawn.
    ''' </summary>
    Private Sub InShowDlgFillInPalette()
        GetGlobalVectParameters(VectDef)
        DlgFillInPalette.Palette = InPal
        DlgFillInPalette.c1 = InColor
        DlgFillInPalette.c2 = InColorPal
        DlgFillInPalette.Muster = VectiMuster
        If VectiMuster > 0 Then FillPicture(DlgFillInPalette.FMuster, VectPiMuster)
        DlgFillInPalette.Gradient = VectiGrad + 1
        InitDlgFillInPalette()
        InPal = DlgFillInPalette.Palette
        InColor = DlgFillInPalette.c1
        InColorPal = DlgFillInPalette.c2
        VectiMuster = DlgFillInPalette.Muster
        If VectiMuster > 0 Then FillPicture(VectPiMuster, DlgFillInPalette.FMuster)
        VectiGrad = DlgFillInPalette.Gradient - 1
        RedefineVect()
        UpdateCanInFill()
    End Sub


    ''' <summary>
    ''' Outline version of InShowDlgFillInPalette, using the outline palette, colours, pattern and
    ''' gradient.
    ''' </summary>
    Private Sub OutShowDlgFillInPalette()
        GetGlobalVectParameters(VectDef)
        DlgFillInPalette.Palette = OutPal
        DlgFillInPalette.c1 = OutColor
        DlgFillInPalette.c2 = OutColorPal
        DlgFillInPalette.Muster = VectoMuster
        If VectoMuster > 0 Then FillPicture(DlgFillInPalette.FMuster, VectPoMuster)
        DlgFillInPalette.Gradient = VectoGrad + 1
        InitDlgFillInPalette()
        OutPal = DlgFillInPalette.Palette
        OutColor = DlgFillInPalette.c1
        OutColorPal = DlgFillInPalette.c2
        VectoMuster = DlgFillInPalette.Muster
        If VectoMuster > 0 Then FillPicture(VectPoMuster, DlgFillInPalette.FMuster)
        VectoGrad = DlgFillInPalette.Gradient - 1
        RedefineVect()
        UpdateCanOutFill()
    End Sub

    ''' <summary>
    ''' True when a later snapshot exists. With 3 steps, RedoUndoI 1 allows redo and RedoUndoI 3
    ''' does not.
    ''' </summary>
    Private Function RedoValue() As Boolean
        If RedoUndoIcount > 0 And RedoUndoI < RedoUndoIcount Then
            RedoValue = True
        Else
            RedoValue = False
        End If
    End Function

    ''' <summary>
    ''' x and y are negated scroll positions and become BitLeft, BitTop. When the shift would run
    ''' past the picture's far edge, BitLeft is pinned to the last position that still fills the
    ''' buffer, and the remainder goes into ZoffX. Example with cxFact 0: picture 300 wide, canvas
    ''' 200, ScBH at 150. Then x is -150, 150 &gt; 100, so BitLeft is -100 and ZoffX is 50.
    ''' </summary>
    Private Sub ScrollMeTo(ByVal x As Integer, ByVal y As Integer)
        ZoffX = 0 : BitLeft = x
        If cxFact = 0 Then
            If Math.Abs(x) > BckBit.Width - CanBit.Width Then
                ZoffX = ScBH.Value - BckBit.Width + CanBit.Width : BitLeft = CanBit.Width - BckBit.Width
            End If
        Else
            ' While the canvas is enlarged, the visible width is CanBit.Width / Fact picture
            ' pixels, not CanBit.Width.
            If Math.Abs(x) > BckBit.Width - CanBit.Width / Fact Then
                ZoffX = ScBH.Value - BckBit.Width + CanBit.Width / Fact : BitLeft = CanBit.Width / Fact - BckBit.Width
            End If
        End If
        ZoffY = 0 : BitTop = y
        If cyFact = 0 Then
            If Math.Abs(y) > BckBit.Height - CanBit.Height Then
                ZoffY = ScBV.Value - BckBit.Height + CanBit.Height : BitTop = CanBit.Height - BckBit.Height
            End If
        Else
            If Math.Abs(y) > BckBit.Height - CanBit.Height / Fact Then
                ZoffY = ScBV.Value - BckBit.Height + CanBit.Height / Fact : BitTop = CanBit.Height / Fact - BckBit.Height
            End If
        End If
        ' The buffer is rebuilt from BckBit at the new offset, so any uncommitted preview in it is
        ' lost.
        Dim Graph As Graphics = Graphics.FromImage(DlgBitmap.BckDrag)
        Graph.DrawImage(BckBit, New RectangleF(0, 0, BckDrag.Width, BckDrag.Height), _
            New RectangleF(0 - BitLeft, 0 - BitTop, BckDrag.Width, BckDrag.Height), _
            GraphicsUnit.Pixel)
        CanBit.Refresh()
    End Sub

    ''' <summary>
    ''' Called after every snapshot change to enable or disable the Undo and Redo buttons.
    ''' </summary>
    Sub SetStatusRedoUndo()
        BvBUndo.Enabled = UndoValue()
        BvBRedo.Enabled = RedoValue()
    End Sub

    ''' <summary>
    ''' Saves a copy of BckBit as the next snapshot. The count is first reset to the current index,
    ''' so steps after an undo are discarded. At RedoUndoI 2 of 3, the new file is UndoBitmap3 and
    ''' redo is no longer possible.
    ''' </summary>
    Private Sub SetUndo()
        Dim BitmapTmp As Bitmap
        Dim Graph As Graphics
        RedoUndoIcount = RedoUndoI
        RedoUndoIcount += 1
        RedoUndoI = RedoUndoIcount
        BitmapTmp = New Bitmap(BckBit.Width, BckBit.Height)
        Graph = Graphics.FromImage(BitmapTmp)
        Graph.DrawImage(BckBit, New Point(0, 0))
        BitmapTmp.Save(ItemsPath & "UndoBitmap" & LTrim(Str(RedoUndoIcount)) & ".bmp")
        BitmapTmp.Dispose()
        SetStatusRedoUndo()
    End Sub

    ''' <summary>
    ''' True for RedoUndoI from 1 to RedoUndoIcount, so snapshot 0 is the oldest state that can be
    ''' reached.
    ''' </summary>
    Private Function UndoValue() As Boolean
        If RedoUndoI > 0 And RedoUndoI < RedoUndoIcount + 1 Then
            UndoValue = True
        Else
            UndoValue = False
        End If
    End Function


    ''' <summary>
    ''' Draws the fill tool swatch into a new bitmap and installs it as the background. The palette
    ''' colour pattern is used only with no pattern, no gradient and a palette above 0; otherwise
    ''' the pattern image or a GradPath gradient is used.
    ''' </summary>
    Private Sub UpdateCanFillFill()
        Dim Graph As Graphics
        Dim BitmapC As New Bitmap(CanFillFill.Width, CanFillFill.Height)
        Graph = Graphics.FromImage(BitmapC)
        If fMuster = 0 And fGrad = -1 Then
            If FillInPal > 0 Then
                Dim PenTextureP As New TextureBrush(MakeColorMuster(FillInPal - 1, FillInColor, FillInColorPal))
                Graph.FillRectangle(PenTextureP, 0, 0, CanFillFill.Width, CanFillFill.Height)
            End If
        End If
        If fMuster > 0 Then Graph.DrawImage(FillMuster, 0, 0)
        If fGrad >= 0 Then
            GradPath(Graph, fGrad, FillInColor, FillInColorPal, _
                New RectangleF(0, 0, CanFillFill.Width, _
                CanFillFill.Height), 10)
        End If
        CanFillFill.BackgroundImage = BitmapC
    End Sub

    ''' <summary>
    ''' Inner-fill swatch, built the same way from the global vector settings.
    ''' </summary>
    Private Sub UpdateCanInFill()
        Dim Graph As Graphics
        GetGlobalVectParameters(VectDef)
        Dim BitmapC As New Bitmap(CanInFill.Width, CanInFill.Height)
        Graph = Graphics.FromImage(BitmapC)
        If VectiMuster = 0 And VectiGrad = -1 Then
            If InPal > 0 Then
                Dim PenTextureP As New TextureBrush(MakeColorMuster(InPal - 1, InColor, InColorPal))
                Graph.FillRectangle(PenTextureP, 0, 0, CanInFill.Width, CanInFill.Height)
            End If
        End If
        If VectiMuster > 0 Then Graph.DrawImage(VectPiMuster, 0, 0)
        If VectiGrad >= 0 Then
            GradPath(Graph, VectiGrad, InColor, InColorPal, _
                New RectangleF(0, 0, CanInFill.Width, _
                CanInFill.Height), 10)
        End If
        CanInFill.BackgroundImage = BitmapC
    End Sub

    ''' <summary>
    ''' Outline swatch, built the same way, then overlaid with white corners so that only a cross as
    ''' wide as PenSize stays coloured.
    ''' </summary>
    Private Sub UpdateCanOutFill()
        Dim Graph As Graphics
        GetGlobalVectParameters(VectDef)
        Dim BitmapC As New Bitmap(CanOutFill.Width, CanOutFill.Height)
        Graph = Graphics.FromImage(BitmapC)
        If VectoMuster = 0 And VectoGrad = -1 Then
            If OutPal > 0 Then
                Dim PenTextureP As New TextureBrush(MakeColorMuster(OutPal - 1, OutColor, OutColorPal))
                Graph.FillRectangle(PenTextureP, 0, 0, CanInFill.Width, CanInFill.Height)
            End If
        End If
        If VectoMuster > 0 Then Graph.DrawImage(VectPoMuster, 0, 0)
        If VectoGrad >= 0 Then
            GradPath(Graph, VectoGrad, OutColor, OutColorPal, _
                New RectangleF(0, 0, CanOutFill.Width, _
                CanOutFill.Height), 10)
        End If
        ' With a 40 by 40 swatch and PenSize 10, the white squares are 15 by 15 at (0,0), (25,0),
        ' (0,25) and (25,25), leaving a 10-pixel band on each axis.
        Graph.FillRectangle(New System.Drawing.SolidBrush(System.Drawing.Color.White), New Rectangle(0, 0, (CanOutFill.Width - PenSize) \ 2, (CanOutFill.Height - PenSize) \ 2))
        Graph.FillRectangle(New System.Drawing.SolidBrush(System.Drawing.Color.White), New Rectangle(((CanOutFill.Width + PenSize) \ 2), 0, (CanOutFill.Width - PenSize) \ 2, (CanOutFill.Height - PenSize) \ 2))
        Graph.FillRectangle(New System.Drawing.SolidBrush(System.Drawing.Color.White), New Rectangle(0, ((CanOutFill.Height + PenSize) \ 2), (CanOutFill.Width - PenSize) \ 2, (CanOutFill.Height - PenSize) \ 2))
        Graph.FillRectangle(New System.Drawing.SolidBrush(System.Drawing.Color.White), New Rectangle(((CanOutFill.Width + PenSize) \ 2), ((CanOutFill.Height + PenSize) \ 2), (CanOutFill.Width - PenSize) \ 2, (CanOutFill.Height - PenSize) \ 2))
        CanOutFill.BackgroundImage = BitmapC
    End Sub

    ''' <summary>
    ''' Ends text editing. Non-empty text is saved as rich text and rendered into GetPict with white
    ''' made transparent. It then becomes a floating selection at (4, 4) that can be dragged and is
    ''' later stamped by FixGetPict. Empty text, or a lone carriage return, only closes the editor.
    ''' </summary>
    Private Sub BvbBitText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BvbBitText.Click
        TextIsEdited = 0 : WstBitmap.Visible = False
        If WstBitmap.Text <> "" And WstBitmap.Text <> _
                   Chr(13) Then
            If Strings.Right(WstBitmap.Text, 1) <> Chr(13) Then
                WstBitmap.SelectionStart = Len(WstBitmap.Text)
                WstBitmap.SelectionLength = 1
                WstBitmap.SelectedText = WstBitmap.SelectedText & Chr(13)
            End If
            DeletePath(ItemsPath & "Bitmaptext")
            WstBitmap.SaveFile(ItemsPath & "Bitmaptext", RichTextBoxStreamType.RichText)
            ' x1S - x0S equals CanBit.Width - 18, the width of GetPict, so the hit test in
            ' MouseDown covers exactly the rendered image.
            x0S = 4 : y0S = 4 : x1S = CanBit.Width - 14 : y1S = CanBit.Height - 14
            MainForm.EdFM.Enabled = True
            MainForm.EdFM.LoadFile(ItemsPath & "BitmapText")
            GetPict = New Bitmap(CanBit.Width - 18, CanBit.Height - 18)
            Dim GraphTmp As Graphics = Graphics.FromImage(GetPict)
            PrintText.PrintText2Bitmap(MainForm.EdFM, GraphTmp, 0, 0, _
                 GetPict.Width - 1, GetPict.Height - 1)
            MainForm.EdFM.Enabled = False
            DlgTextPalette.Hide()
            GetPict.MakeTransparent(Color.White)
            ' xd, yd is set to the corner, which is where FixGetPict will stamp the text.
            OffSetx = x1S - x0S : Offsety = y1S - y0S
            x1 = x0S : y1 = y0S : xd = x1 : yd = y1
            Dim Graph As Graphics = Graphics.FromImage(BckDrag)
            Graph.DrawImage(BckBit, New Rectangle(0, 0, BckDrag.Width, BckDrag.Height), _
                New Rectangle(0 - BitLeft, 0 - BitTop, BckDrag.Width, BckDrag.Height), _
                GraphicsUnit.Pixel)
            ' Only the view buffer receives the text; BckBit is unchanged until FixGetPict.
            Graph.DrawImage(GetPict, x1, y1)
            CanBit.Refresh()
        End If
        WstBitmap.Enabled = False : CanBit.Enabled = True : BvbBitText.Visible = False
        GrpTools.Visible = True : PushOk.Enabled = True
    End Sub

    ''' <summary>
    ''' Converts the press to canvas coordinates and chooses the drag mode. A press inside the
    ''' selection starts moving it. Any other press first stamps the floating image and then acts on
    ''' the pushed tool button.
    ''' </summary>
    Private Sub CanBit_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CanBit.MouseDown
        DoIt = 0 : WasDragged = 0
        ' e.X / Fact is a Double, and storing it in an Integer rounds to nearest even: e.X 13 at
        ' Fact 2 gives 6.5, stored as 6.
        x0 = (e.X / Fact + ZoffX)
        y0 = (e.Y / Fact + ZoffY) 'Mause position
        x1 = x0 : y1 = y0
        OffSetx = -1 : Offsety = -1
        ' The hit test is done in screen pixels by scaling the selection corners back up by Fact.
        If e.X > (x0S - ZoffX) * Fact And e.X < (x1S - ZoffX) * Fact And _
              e.Y > (y0S - ZoffY) * Fact And e.Y < (y1S - ZoffY) * Fact Then
            ' The grab offset keeps the image's corner at the same distance from the pointer while
            ' it is dragged.
            OffSetx = e.X / Fact - x0S
            Offsety = e.Y / Fact - y0S
            DoIt = 3
        Else
            FixGetPict()
            If TBbitmap.Buttons(0).Pushed Then
                DoIt = 2
            Else
                If TBbitmap.Buttons(2).Pushed Then
                    ' The pen stamps once at the press point, so a click without movement still
                    ' marks.
                    DoIt = 4 : DrawPen()

                Else
                    If TBbitmap.Buttons(3).Pushed Then
                        ' The picked pixel becomes a plain colour for the outline, the inner fill
                        ' and the fill tool, and their patterns and gradients are cleared.
                        OutColor = BckBit.GetPixel(0 - BitLeft + e.X / Fact + ZoffX, 0 - BitTop + e.Y / Fact + ZoffY)
                        OutPal = 1 : VectoMuster = 0 : VectoGrad = -1
                        InColor = OutColor : InPal = 1 : VectiMuster = 0 : VectiGrad = -1
                        FillInColor = OutColor : FillInPal = 1 : fMuster = 0 : fGrad = -1
                        RedefineVect()
                        UpdateCanInFill() : UpdateCanOutFill() : UpdateCanFillFill()
                    Else
                        ' Shape tools only preview while dragging; MouseUp commits them.
                        If TBbitmap.Buttons(5).Pushed Or TBbitmap.Buttons(6).Pushed Or TBbitmap.Buttons(7).Pushed Or TBbitmap.Buttons(8).Pushed Then
                            DoIt = 1
                        Else
                            If TBbitmap.Buttons(9).Pushed Then
                                DoIt = 5
                                Dim Graph As Graphics = Graphics.FromImage(BckDrag)
                                ' The eraser paints white squares into the buffer only. Their size
                                ' of 8 \ Fact keeps them near 8 screen pixels: 4 picture pixels at
                                ' Fact 2 and 1 at Fact 8.
                                Graph.FillRectangle(New System.Drawing.SolidBrush(System.Drawing.Color.White), New Rectangle(x1 + 1, y1, 8 \ Fact, 8 \ Fact))
                                CanBit.Refresh()
                            Else
                                If TBbitmap.Buttons(4).Pushed Then

                                    ' Fill tool: first builds the 128 by 128 tile to paint with,
                                    ' from the colour pattern, the pattern image or a gradient.
                                    Cursor.Current = Cursors.WaitCursor
                                    Dim Graph As Graphics
                                    pFill = New Bitmap(128, 128)
                                    Graph = Graphics.FromImage(pFill)
                                    If fMuster = 0 And fGrad = -1 Then
                                        Dim PenTextureP As New TextureBrush(MakeColorMuster(FillInPal - 1, FillInColor, FillInColorPal))
                                        Graph.FillRectangle(PenTextureP, 0, 0, pFill.Width, pFill.Height)
                                    End If
                                    If fMuster > 0 Then
                                        Dim PenTextureP As New TextureBrush(MusterImage(fMuster - 1))
                                        Graph.FillRectangle(PenTextureP, 0, 0, pFill.Width, pFill.Height)
                                    End If
                                    If fGrad > -1 Then
                                        GradPath(Graph, fGrad, FillInColor, FillInColorPal, New RectangleF(0, 0, pFill.Width, pFill.Height), 10)
                                    End If
                                    Dim RS, X As Integer
                                    ' StartColor is read at the seed point in bitmap coordinates.
                                    StartColor = BckBit.GetPixel(0 - BitLeft + e.X / Fact + ZoffX, 0 - BitTop + e.Y / Fact + ZoffY)
                                    ' Any tile pixel equal to StartColor has its red changed by
                                    ' one: 255 becomes 254, and any other value goes up by one.
                                    ' Filled pixels then never match StartColor, so FloodFill
                                    ' cannot re-enter them and loop without end.
                                    For Y As Integer = 0 To pFill.Height - 1
                                        For X = 0 To pFill.Width - 1
                                            Dim PixelColor As Color = pFill.GetPixel(X, Y)
                                            If PixelColor.ToArgb = StartColor.ToArgb Then
                                                RS = StartColor.R
                                                If RS < 255 Then RS += 1 Else RS -= 1
                                                pFill.SetPixel(X, Y, Color.FromArgb(RS, StartColor.G, StartColor.B))
                                            End If
                                        Next
                                    Next
                                    FloodFill(0 - BitLeft + e.X / Fact + ZoffX, 0 - BitTop + e.Y / Fact + ZoffY)
                                    ' The undo step is saved after filling, so it holds the
                                    ' picture with this fill.
                                    SetUndo()
                                    Graph = Graphics.FromImage(BckDrag)
                                    Graph.DrawImage(BckBit, New Rectangle(0, 0, BckDrag.Width, BckDrag.Height), _
                                        New Rectangle(0 - BitLeft, 0 - BitTop, BckDrag.Width, BckDrag.Height), _
                                        GraphicsUnit.Pixel)
                                    Cursor.Current = Cursors.Default
                                    CanBit.Refresh()
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Carries out the drag mode set in MouseDown. When neither the pen nor the eraser is dragging,
    ''' it also picks the cursor for the pushed tool.
    ''' </summary>
    Private Sub CanBit_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CanBit.MouseMove
        Dim xs, ys As Integer
        Dim Graph As Graphics
        If DoIt = 1 Then
            GetGlobalVectParameters(VectDef)
            ' The end point is taken one pixel past the pointer and passed to XYCalc with bounds 0
            ' and the form size.
            x1 = XYCalc(e.X / Fact + 1 + ZoffX, 0, Me.Width) : y1 = XYCalc(e.Y / Fact + 1 + ZoffY, 0, Me.Height)
            ' The shape box is reduced to its top-left corner and absolute size, which loses the
            ' drag direction.
            Dim Xmin As Integer = x0 : If x1 < x0 Then Xmin = x1
            Dim Ymin As Integer = y0 : If y1 < y0 Then Ymin = y1
            If x1 <> xs Or y1 <> ys Then
                ' Each move rebuilds the buffer from BckBit, so only the latest preview remains.
                Graph = Graphics.FromImage(BckDrag)
                Graph.SmoothingMode = Drawing2D.SmoothingMode.None
                Graph.DrawImage(BckBit, New Rectangle(0, 0, BckDrag.Width, BckDrag.Height), _
                    New Rectangle(0 - BitLeft, 0 - BitTop, BckDrag.Width, BckDrag.Height), _
                    GraphicsUnit.Pixel)
                If PenSize > 0 Then
                    If TBbitmap.Buttons(5).Pushed Then 'Line
                        ' A line needs the direction back: code 8 is passed when the drag runs
                        ' up-right or down-left and 4 otherwise, so the two diagonals reach
                        ' DrawVectObject as different codes.
                        If (x1 < x0 And y1 > y0) Or (x1 > x0 And y1 < y0) Then
                            DrawVectObject(Graph, Xmin, Ymin, Math.Abs(x1 - x0), Math.Abs(y1 - y0), 8)
                        Else
                            DrawVectObject(Graph, Xmin, Ymin, Math.Abs(x1 - x0), Math.Abs(y1 - y0), 4)
                        End If
                    End If
                    If TBbitmap.Buttons(6).Pushed Then 'RectAngle
                        DrawVectObject(Graph, Xmin, Ymin, Math.Abs(x1 - x0), Math.Abs(y1 - y0), 5)
                    End If
                    If TBbitmap.Buttons(7).Pushed Then 'Circle
                        DrawVectObject(Graph, Xmin, Ymin, Math.Abs(x1 - x0), Math.Abs(y1 - y0), 6)
                    End If
                    If TBbitmap.Buttons(8).Pushed Then 'IRREGULARPOLYGON
                        DrawVectObject(Graph, Xmin, Ymin, Math.Abs(x1 - x0), Math.Abs(y1 - y0), 7)
                    End If
                    CanBit.Refresh()
                End If
                Graph.Dispose()
            End If
            xs = x1 : ys = y1
        End If
        If DoIt = 2 Then
            ' Only the rubber band of a new selection is drawn; the early exit skips the cursor
            ' logic below.
            If OffSetx < 0 Then
                x1 = XYCalc(e.X / Fact + 1 + ZoffX, 0, Me.Width) : y1 = XYCalc(e.Y / Fact + 1 + ZoffY, 0, Me.Height)
                If x1 <> xs Or y1 <> ys Then
                    WasDragged = 0
                    Graph = Graphics.FromImage(BckDrag)
                    Graph.DrawImage(BckBit, New Rectangle(0, 0, BckDrag.Width, BckDrag.Height), _
                        New Rectangle(0 - BitLeft, 0 - BitTop, BckDrag.Width, BckDrag.Height), _
                        GraphicsUnit.Pixel)
                    Graph.DrawRectangle(New Pen(New Drawing2D.HatchBrush(Drawing2D.HatchStyle.LargeCheckerBoard, Color.White, Color.Black)), Math.Min(x0, x1), Math.Min(y0, y1), Math.Abs(x1 - x0), Math.Abs(y1 - y0))
                    CanBit.Refresh()
                    Graph.Dispose()
                End If
                xs = x1 : ys = y1
                Exit Sub
            End If
        End If
        ' The outline timer is stopped during the move, and MouseUp starts it again. The new
        ' corner is the pointer less the grab offset, passed to XYCalc with the canvas size less
        ' the image size as the upper bound.
        If DoIt = 3 Then
            Timer1.Enabled = False
            If TBbitmap.Buttons(1).Pushed Then
                ' Rendered text uses a fixed upper bound of the canvas size less 21.
                x1 = XYCalc(e.X / Fact - OffSetx + 1, 0, CanBit.Width - 21)
                y1 = XYCalc(e.Y / Fact - Offsety + 1, 0, CanBit.Height - 21)
            Else
                x1 = XYCalc(e.X / Fact - OffSetx + 1, 0, CanBit.Width - (x1S - x0S) - 1)
                y1 = XYCalc(e.Y / Fact - Offsety + 1, 0, CanBit.Height - (y1S - y0S) - 1)
            End If
            If x1 <> xs Or y1 <> ys Then
                ' Marks the move so that MouseUp treats the release as a drop rather than a new
                ' cut.
                WasDragged = -1
                Graph = Graphics.FromImage(BckDrag)
                Graph.DrawImage(BckBit, New Rectangle(0, 0, BckDrag.Width, BckDrag.Height), _
                        New Rectangle(0 - BitLeft, 0 - BitTop, BckDrag.Width, BckDrag.Height), _
                        GraphicsUnit.Pixel)
                ' The image is drawn over the rebuilt buffer only; BckBit still holds the white
                ' area left by the cut.
                Graph.DrawImage(GetPict, x1, y1)
                CanBit.Refresh()
                Graph.Dispose()
            End If
            xs = x1 : ys = y1
        End If
        ' Eraser drag: each position adds another white square to the buffer, which MouseUp
        ' commits.
        If DoIt = 5 Then
            Graph = Graphics.FromImage(BckDrag)
            x1 = XYCalc(e.X / Fact + ZoffX, 0, Me.Width) : y1 = XYCalc(e.Y / Fact + ZoffY, 0, Me.Height)
            If x1 <> xs Or y1 <> ys Then
                Graph.FillRectangle(New System.Drawing.SolidBrush(System.Drawing.Color.White), New Rectangle(x1 + 1, y1, 8 \ Fact, 8 \ Fact))
                CanBit.Refresh()
            End If
            Graph.Dispose()
            xs = x1 : ys = y1
        Else
            If DoIt = 4 Then
                x1 = XYCalc(e.X / Fact + ZoffX, 0, Me.Width) : y1 = XYCalc(e.Y / Fact + ZoffY, 0, Me.Height)
                If x1 <> xs Or y1 <> ys Then
                    ' The pen origin moves to the new point before each stamp.
                    x0 = x1 : y0 = y1 : DrawPen()
                End If
                xs = x1 : ys = y1
            Else
                ' Later checks win, so a pointer over the selection shows the hand whatever tool
                ' is pushed; Arrow is the fallback when no tool claims the cursor.
                Dim CursorTransparent As Integer = 0
                If TBbitmap.Buttons(0).Pushed Or TBbitmap.Buttons(1).Pushed Or TBbitmap.Buttons(5).Pushed _
                   Or TBbitmap.Buttons(6).Pushed Or TBbitmap.Buttons(7).Pushed Or TBbitmap.Buttons(8).Pushed Then
                    CanBit.Cursor = Cursors.Cross : CursorTransparent = 1
                End If
                If TBbitmap.Buttons(9).Pushed Then
                    CanBit.Cursor = curEraser : CursorTransparent = 1
                End If
                If TBbitmap.Buttons(2).Pushed Then
                    CanBit.Cursor = curSteft : CursorTransparent = 1
                End If
                If TBbitmap.Buttons(4).Pushed Then
                    CanBit.Cursor = curDeppen : CursorTransparent = 1
                End If
                If TBbitmap.Buttons(3).Pushed Then
                    CanBit.Cursor = curPipette : CursorTransparent = 1
                End If
                If e.X > x0S * Fact - ZoffX * Fact And e.X < x1S * Fact - ZoffX * Fact And e.Y > y0S * Fact - ZoffY * Fact And e.Y < y1S * Fact - ZoffY * Fact Then
                    CanBit.Cursor = Cursors.Hand : CursorTransparent = 1
                End If
                If CursorTransparent = 0 Then CanBit.Cursor = Cursors.Arrow
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stamps one round pen tip of PenSize pixels, centred on x0, y0, into the buffer; MouseUp
    ''' commits the collected stamps into BckBit. A PenSize of 0 draws nothing but still refreshes.
    ''' </summary>
    Private Sub DrawPen()
        Dim Graph As Graphics
        GetGlobalVectParameters(VectDef)
        If PenSize > 0 Then
            Dim BitmapP As New Bitmap(PenSize, PenSize)
            Dim Xp, Yp As Integer
            Dim Wegp As New Drawing2D.GraphicsPath
            Wegp.AddEllipse(New Rectangle(0, 0, BitmapP.Width, BitmapP.Height))
            ' Gradient and pattern tips are clipped to the circle.
            If VectoGrad >= 0 Or VectoMuster > 0 Then
                Graph = Graphics.FromImage(BitmapP)
                Graph.SetClip(Wegp)
                If VectoGrad >= 0 Then
                    GradPath(Graph, VectoGrad, OutColor, OutColorPal, New RectangleF(0, 0, BitmapP.Width, BitmapP.Height), 10)
                End If
                If VectoMuster > 0 Then
                    Dim Mvo As New Bitmap(200, 200)
                    FillPicture(Mvo, VectPoMuster)
                    ' The pattern source is offset by x0 Mod 128 and y0 Mod 128, so each stamp
                    ' shows the part of the tile matching its position; at x0 300 the source
                    ' starts at 44.
                    Xp = x0 Mod 128 : Yp = y0 Mod 128
                    Graph.DrawImage(Mvo, New Rectangle(0, 0, BitmapP.Width, BitmapP.Height), New Rectangle(Xp, Yp, BitmapP.Width, BitmapP.Height), GraphicsUnit.Pixel)
                End If
            Else
                Dim MpVeo As New Bitmap(200, 200)
                Graph = Graphics.FromImage(MpVeo)
                Graph.FillRectangle(New TextureBrush(MakeColorMuster(OutPal - 1, OutColor, OutColorPal)), 0, 0, MpVeo.Width, MpVeo.Height)
                Xp = x0 Mod 128 : Yp = y0 Mod 128
                Graph = Graphics.FromImage(BitmapP)
                ' A one-pixel colour tip is drawn without the circular clip.
                If PenSize > 1 Then
                    Graph.SetClip(Wegp)
                End If
                Graph.DrawImage(MpVeo, New Rectangle(0, 0, BitmapP.Width, BitmapP.Height), New Rectangle(Xp, Yp, BitmapP.Width, BitmapP.Height), GraphicsUnit.Pixel)
            End If
            Graph = Graphics.FromImage(BckDrag)
            ' With PenSize 5 at (20, 20), the tip's corner is at (18, 18).
            Graph.DrawImage(BitmapP, x0 - PenSize \ 2, y0 - PenSize \ 2)
            Graph.Dispose()
        End If
        CanBit.Refresh()
    End Sub

    ''' <summary>
    ''' Ends the drag and restarts the outline timer. The selection tool either cuts a new region
    ''' into GetPict or records where a moved image was dropped. The pipette hands over to the pen,
    ''' text records its drop, and every other tool commits the buffer into BckBit.
    ''' </summary>
    Private Sub CanBit_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CanBit.MouseUp
        Dim Graph As Graphics
        Timer1.Enabled = True
        DoIt = 0
        If TBbitmap.Buttons(0).Pushed Then
            ' A rubber band of zero width or height makes no selection.
            If x1 = x0 Or y1 = y0 Then Exit Sub
            ' Not acts as a logical negation here because WasDragged only holds 0 or -1.
            If Not WasDragged Then
                Graph = Graphics.FromImage(BckDrag)
                Graph.DrawImage(BckBit, New Rectangle(0, 0, BckDrag.Width, BckDrag.Height), _
                    New Rectangle(0 - BitLeft, 0 - BitTop, BckDrag.Width, BckDrag.Height), _
                    GraphicsUnit.Pixel)
                Me.Refresh()
                If x1 < x0 Then
                    x0S = x1 : x1S = x0
                Else
                    x0S = x0 : x1S = x1
                End If
                If y1 < y0 Then
                    y0S = y1 : y1S = y0
                Else
                    y0S = y0 : y1S = y1
                End If
                ' Cut: the region is copied into GetPict and filled white in BckBit. The view is
                ' not rebuilt afterwards, so the region still appears in place until it is moved.
                GetPict = New Bitmap(x1S - x0S, y1S - y0S)
                Graph = Graphics.FromImage(GetPict)
                Graph.DrawImage(BckBit, New Rectangle(0, 0, x1S - x0S, y1S - y0S), _
                            New Rectangle(x0S - BitLeft, y0S - BitTop, x1S - x0S, y1S - y0S), _
                            GraphicsUnit.Pixel)
                Graph = Graphics.FromImage(BckBit)
                Graph.FillRectangle(New System.Drawing.SolidBrush(System.Drawing.Color.White), x0S - BitLeft, y0S - BitTop, x1S - x0S, y1S - y0S)
                OffSetx = x1S - x0S : Offsety = y1S - y0S : x1 = x0S : y1 = y0S
                xd = x1 : yd = y1
            Else
                ' Drop: the selection rectangle follows the image to its new corner. BckBit
                ' changes only later, in FixGetPict.
                WasDragged = 0
                xd = x1 : yd = y1
                x0S = xd : y0S = yd : x1S = xd + GetPict.Width : y1S = yd + GetPict.Height
            End If
        Else
            If TBbitmap.Buttons(3).Pushed Then
                ' After one pick, the pipette switches over to the pen tool.
                TBbitmap.Buttons(3).Pushed = False : TBbitmap.Buttons(2).Pushed = True
            Else
                If TBbitmap.Buttons(1).Pushed Then
                    If x0S >= 0 AndAlso GetPict IsNot Nothing Then
                        WasDragged = 0
                        xd = x1 : yd = y1
                        x0S = xd : y0S = yd : x1S = xd + GetPict.Width : y1S = yd + GetPict.Height
                        BitmapIsEmpty = False
                    End If
                Else
                    ' Commit: the reverse of the copy that builds the buffer, writing the buffer
                    ' back into BckBit at BitLeft, BitTop.
                    Graph = Graphics.FromImage(BckBit)
                    Graph.DrawImage(BckDrag, New Rectangle(0 - BitLeft, 0 - _
                        BitTop, BckDrag.Width, BckDrag.Height), _
                         New Rectangle(0, 0, BckDrag.Width, BckDrag.Height), _
                         GraphicsUnit.Pixel)
                    BitmapIsEmpty = False
                    ' The fill tool takes its snapshot in MouseDown after filling, so no step is
                    ' added here for it.
                    If Not TBbitmap.Buttons(4).Pushed And Not TBbitmap.Buttons(0).Pushed Then SetUndo()
                End If

            End If
        End If
    End Sub

    Private Sub CanOutFill_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CanOutFill.Click
        OutShowDlgFillInPalette()
    End Sub

    Private Sub mnuPS0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPS0.Click
        CommonMps(0)
    End Sub

    Private Sub mnuPS1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPS1.Click
        CommonMps(1)
    End Sub

    Private Sub mnuPS2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPS2.Click
        CommonMps(2)
    End Sub

    Private Sub mnuPS3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPS3.Click
        CommonMps(3)
    End Sub

    Private Sub mnuPS4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPS4.Click
        CommonMps(4)
    End Sub

    Private Sub mnuPS5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPS5.Click
        CommonMps(5)
    End Sub

    Private Sub mnuPS6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPS6.Click
        CommonMps(6)
    End Sub

    Private Sub mnuPS7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPS7.Click
        CommonMps(7)
    End Sub

    Private Sub mnuPS8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPS8.Click
        CommonMps(8)
    End Sub

    Private Sub mnuPS9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPS9.Click
        CommonMps(9)
    End Sub

    Private Sub mnuPS10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPS10.Click
        CommonMps(10)
    End Sub

    Private Sub mnuPS11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPS11.Click
        CommonMps(15)
    End Sub

    Private Sub mnuPS12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPS12.Click
        CommonMps(20)
    End Sub

    Private Sub mnuPS13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPS13.Click
        CommonMps(25)
    End Sub

    Private Sub mnuPS14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPS14.Click
        CommonMps(30)
    End Sub

    ''' <summary>
    ''' The menu items pass sizes 0 to 10, then 15, 20, 25 and 30. The new size goes into the vector
    ''' settings and the outline swatch.
    ''' </summary>
    Private Sub CommonMps(ByVal ps As Integer)
        PenSize = ps
        RedefineVect()
        UpdateCanOutFill()
    End Sub

    Private Sub CanInFill_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CanInFill.Click
        InShowDlgFillInPalette()
    End Sub

    Private Sub CanIn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CanIn.Click
        InShowDlgFillInPalette()
    End Sub

    Private Sub CanFillFill_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CanFillFill.Click
        FillShowDlgFillInPalette()
    End Sub

    Private Sub CanFill_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CanFill.Click
        FillShowDlgFillInPalette()
    End Sub

    ''' <summary>
    ''' Draws the selection outline straight onto the canvas, scaled by Fact and shifted by ZoffX,
    ''' ZoffY into screen pixels, with the checkerboard colours swapped on each tick. Nothing goes
    ''' into BckDrag, so the next Refresh wipes the outline until the following tick.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim Graph As Graphics
        If x0S > 0 Then
            Graph = CanBit.CreateGraphics
            OldTimerMode = Not OldTimerMode
            If OldTimerMode Then
                Dim TickBrush As New Drawing2D.HatchBrush(Drawing2D.HatchStyle.LargeCheckerBoard, Color.White, Color.Black)
                Dim TickPen As New Pen(TickBrush)
                Graph.DrawRectangle(TickPen, New Rectangle((x0S - ZoffX) * Fact, (y0S - ZoffY) * Fact, (x1S - x0S) * Fact, (y1S - y0S) * Fact))
                TickPen.Dispose() : TickBrush.Dispose()
            Else
                Dim TickBrush As New Drawing2D.HatchBrush(Drawing2D.HatchStyle.LargeCheckerBoard, Color.Black, Color.White)
                Dim TickPen As New Pen(TickBrush)
                Graph.DrawRectangle(TickPen, New Rectangle((x0S - ZoffX) * Fact, (y0S - ZoffY) * Fact, (x1S - x0S) * Fact, (y1S - y0S) * Fact))
                TickPen.Dispose() : TickBrush.Dispose()
            End If
            Graph.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Doubles the zoom up to 8, and only while x0S is 0 or less. On each axis, a picture larger
    ''' than the room beside the tool group scrolls (mode 0) with wFact = CanBit.Width / Fact.
    ''' Otherwise the canvas doubles until it would exceed that room, and is then pinned to the room
    ''' and scrolled.
    ''' </summary>
    Private Sub BvbPlus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BvbPlus.Click
        If x0S <= 0 Then
            Fact *= 2
            ' Going past 8 restores 8 and leaves the layout unchanged.
            If Fact > 8 Then
                Fact = 8
            Else
                PanBitmap.Visible = False
                SttZoom.Text = "x " & Str(Fact)
                If BckBit.Width > MainForm.Width - PanBitmap.Left - _
                       GrpTools.Left - 20 Then
                    wFact = CanBit.Width / Fact : ScBH.Maximum = BckBit.Width - wFact
                    bxFact = 1 : cxFact = 0
                Else
                    cxFact = 1
                    ' Example: canvas 200, picture 200, room 600. Going from Fact 1 to 2 doubles
                    ' the canvas to 400 with wFact 200, the whole picture. Going from 2 to 4 would
                    ' need 800, so the canvas becomes 600, with wFact 150 and ScBH.Maximum 50.
                    If CanBit.Width * 2 > MainForm.Width - PanBitmap.Left - _
                       GrpTools.Left - 20 Then
                        CanBit.Width = MainForm.Width - PanBitmap.Left - _
                               GrpTools.Left - 20
                        ScBV.Left = CanBit.Left + CanBit.Width
                        wFact = CanBit.Width / Fact : ScBH.Maximum = BckBit.Width - wFact
                    Else
                        bxFact *= 2 : wFact = BckBit.Width : CanBit.Width *= 2
                        ScBV.Left = CanBit.Left + CanBit.Width
                    End If
                End If
                If BckBit.Height > MainForm.Height - PanBitmap.Top - 86 Then
                    hFact = CanBit.Height / Fact : ScBV.Maximum = BckBit.Height - hFact
                    byFact = 1 : cyFact = 0
                Else
                    cyFact = 1
                    If CanBit.Height * 2 > MainForm.Height - PanBitmap.Top - 86 Then
                        CanBit.Height = MainForm.Height - PanBitmap.Top - 86
                        ScBH.Top = CanBit.Top + CanBit.Height : ScBH.Refresh()
                        hFact = CanBit.Height / Fact : ScBV.Maximum = BckBit.Height - hFact
                    Else
                        byFact *= 2 : hFact = BckBit.Height : CanBit.Height *= 2
                        ScBH.Top = CanBit.Top + CanBit.Height
                        ScBH.Refresh()
                    End If
                End If
                ' The scrollbars and panel follow the canvas size, the panel 17 pixels larger for
                ' the bars, and the tool group moves to the panel's right.
                ScBH.Width = CanBit.Width
                ScBV.Height = CanBit.Height : PanBitmap.Width = CanBit.Width + 17
                PanBitmap.Height = CanBit.Height + 17 : PanBitmap.Visible = True
                GrpTools.Left = PanBitmap.Left + PanBitmap.Width + 7
                ScrollMeTo(0 - ScBH.Value, 0 - ScBV.Value)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Halves the zoom down to 1 and undoes the layout steps of BvbPlus. Fact / 2 rounds to nearest
    ''' even when stored, so Fact 1 gives 0.5, stored as 0, which is raised back to 1 with no layout
    ''' change.
    ''' </summary>
    Private Sub BvbMinus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BvbMinus.Click
        If x0S <= 0 Then
            Fact = (Fact / 2)
            If Fact < 1 Then
                Fact = 1
            Else
                SttZoom.Text = "x " & Str(Fact)
                If cxFact = 0 Then
                    wFact = CanBit.Width / Fact : ScBH.Maximum = BckBit.Width - wFact
                Else
                    ' While Fact is still above the canvas enlargement count, the canvas keeps its
                    ' size and only the visible width shrinks.
                    If Fact > bxFact Then
                        wFact = CanBit.Width / Fact : ScBH.Maximum = BckBit.Width - wFact
                    Else
                        ' When the two counts first meet, the canvas is set to exactly bxFact
                        ' times the picture width with no scrolling, and cxFact 2 records this.
                        ' Later steps halve bxFact and shrink the canvas to match.
                        If bxFact = Fact And cxFact = 1 Then
                            wFact = BckBit.Width : CanBit.Width = BckBit.Width * bxFact
                            ScBH.Maximum = 0 : cxFact = 2
                        Else
                            bxFact = (bxFact / 2)
                            If bxFact < 1 Then bxFact = 1
                            wFact = BckBit.Width : CanBit.Width = BckBit.Width * bxFact
                        End If
                        ScBV.Left = CanBit.Left + CanBit.Width
                    End If
                End If
                If cyFact = 0 Then
                    hFact = CanBit.Height / Fact : ScBV.Maximum = BckBit.Height - hFact
                Else
                    If Fact > byFact Then
                        hFact = CanBit.Height / Fact : ScBV.Maximum = BckBit.Height - hFact
                    Else
                        If byFact = Fact And cyFact = 1 Then
                            hFact = BckBit.Height : CanBit.Height = BckBit.Height * byFact
                            ScBV.Maximum = 0 : cyFact = 2
                        Else
                            byFact = (byFact / 2)
                            If byFact < 1 Then byFact = 1
                            hFact = BckBit.Height : CanBit.Height = BckBit.Height * byFact
                        End If
                        ScBH.Top = CanBit.Top + CanBit.Height : ScBH.Refresh()
                    End If
                End If
                ScBH.Width = CanBit.Width : ScBV.Height = CanBit.Height
                PanBitmap.Width = CanBit.Width + 17 : PanBitmap.Height = CanBit.Height + 17
                GrpTools.Left = PanBitmap.Left + PanBitmap.Width + 7
                ScrollMeTo(0 - ScBH.Value, 0 - ScBV.Value)
            End If
        End If
    End Sub

    Private Sub BvBUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BvBUndo.Click
        DoUndo()
    End Sub

    Private Sub BvBRedo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BvBRedo.Click
        DoRedo()
    End Sub

    'This procedure based on the logic of the Scan Line Seed Fill Algorithm
    Public Sub FloodFill(ByVal X As Integer, ByVal Y As Integer)
        ' Scan-line fill in bitmap coordinates. The run of StartColor pixels through the seed is
        ' found by stepping left and right and painted from pFill; each neighbouring row is then
        ' scanned, recursing once per contiguous matching run. ISx0 and ISx1 record whether the
        ' current run above or below has been entered, and a non-matching pixel resets them so
        ' that the next run gets its own call.
        Dim ISx0, ISx1 As Boolean
        Dim xp As Integer
        Dim Width, Height As Integer
        Width = pFill.Width : Height = pFill.Height
        ' A local x1 that hides the field of the same name inside this method.
        Dim x1 As Integer = X
        While GetPixelX0(x1 - 1, Y)
            x1 -= 1
        End While
        Dim x2 As Integer = X
        While GetPixelX1(x2 + 1, Y)
            x2 += 1
        End While
        ISx0 = False : ISx1 = False
        ' The span is painted before the neighbours are scanned, so recursive calls already see it
        ' as filled. The tile wraps on bitmap coordinates: pixel (130, 5) takes tile pixel (2, 5).
        For xp = x1 To x2
            BckBit.SetPixel(xp, Y, pFill.GetPixel(xp Mod Width, Y Mod Height))
        Next xp
        For xp = x1 To x2
            If GetPixelY0(xp, Y - 1) Then
                If Not ISx0 Then FloodFill(xp, Y - 1) : ISx0 = True
            Else
                ISx0 = False
            End If
            If GetPixelY1(xp, Y + 1) Then
                If Not ISx1 Then FloodFill(xp, Y + 1) : ISx1 = True
            Else
                ISx1 = False
            End If
        Next xp
    End Sub

    ''' <summary>
    ''' Each probe checks only the edge it can cross: X0 is used only stepping left, X1 only
    ''' stepping right, Y0 only for the row above and Y1 only for the row below, so the other
    ''' coordinate is already inside the picture.
    ''' </summary>
    Private Function GetPixelX0(ByVal x As Integer, ByVal y As Integer) As Boolean

        If x > -1 Then
            If BckBit.GetPixel(x, y).ToArgb = StartColor.ToArgb Then
                GetPixelX0 = True
            Else
                GetPixelX0 = False
            End If
        Else
            GetPixelX0 = False
        End If
    End Function

    ''' <summary>
    ''' A match needs the exact ARGB value of StartColor, alpha included; past the right edge it is
    ''' false.
    ''' </summary>
    Private Function GetPixelX1(ByVal x As Integer, ByVal y As Integer) As Boolean

        If x < BckBit.Width Then
            If BckBit.GetPixel(x, y).ToArgb = StartColor.ToArgb Then
                GetPixelX1 = True
            Else
                GetPixelX1 = False
            End If
        Else
            GetPixelX1 = False
        End If
    End Function

    ''' <summary>
    ''' Probes the row above; false past the top edge.
    ''' </summary>
    Private Function GetPixelY0(ByVal x As Integer, ByVal y As Integer) As Boolean
        If y > -1 Then
            If BckBit.GetPixel(x, y).ToArgb = StartColor.ToArgb Then
                GetPixelY0 = True
            Else
                GetPixelY0 = False
            End If
        Else
            GetPixelY0 = False
        End If
    End Function

    ''' <summary>
    ''' Probes the row below; false past the bottom edge.
    ''' </summary>
    Private Function GetPixelY1(ByVal x As Integer, ByVal y As Integer) As Boolean
        If y < BckBit.Height Then
            If BckBit.GetPixel(x, y).ToArgb = StartColor.ToArgb Then
                GetPixelY1 = True
            Else
                GetPixelY1 = False
            End If
        Else
            GetPixelY1 = False
        End If
    End Function

    ''' <summary>
    ''' While the text palette is visible, it is told to update each time the selection in the text
    ''' box changes.
    ''' </summary>
    Private Sub WstBitmap_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles WstBitmap.SelectionChanged
        If DlgTextPalette.Visible Then DlgTextPalette.ShowTextInfo()
    End Sub

    Private Sub CanBit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CanBit.Click

    End Sub

End Class
