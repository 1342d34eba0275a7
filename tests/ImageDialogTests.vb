Imports System.IO
Imports System.Reflection

' The picture dialogs of the page editor, each run on a picture of page 1 put there as AddPicture does,
' opened from the editor's toolbars as a user does, checked on the saved picture file and on the page.
Public Class ImageDialogTests

    ' A 40x30 picture: a grey ramp from 80 (left) to 170 (right) in its upper half, black in its lower half.
    Private Shared Function TestPicture() As Bitmap
        Dim p As New Bitmap(40, 30)
        For x As Integer = 0 To 39
            For y As Integer = 0 To 29
                Dim v As Integer = If(y < 15, 80 + x * 90 \ 39, 0)
                p.SetPixel(x, y, Color.FromArgb(v, v, v))
            Next
        Next
        Return p
    End Function

    Private Shared Sub Raise(ByVal c As Object, ByVal Name As String, ByVal e As EventArgs)
        c.GetType().GetMethod(Name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, New Object() {e})
    End Sub

    Private Shared Sub Mouse(ByVal c As Control, ByVal What As String, ByVal x As Integer, ByVal y As Integer, Optional ByVal b As MouseButtons = MouseButtons.Left)
        Raise(c, "OnMouse" & What, New MouseEventArgs(b, 1, x, y, 0))
    End Sub

    Private Shared Sub ClickTool(ByVal tb As ToolBar, ByVal i As Integer)
        Raise(tb, "OnButtonClick", New ToolBarButtonClickEventArgs(tb.Buttons(i)))
    End Sub

    ' Clears page 1, adds the test picture as AddPicture does (as .JPG when asked), opens the page editor on
    ' page 1 and selects the picture with a click. Returns the picture's slot.
    Private Shared Function EditPicture(Optional ByVal Jpg As Boolean = False) As Integer
        Return Ui(Function()
                      ModuleInit.InitMain()
                      For i As Integer = 0 To 99
                          Module1.ObjIs(0, i) = 0 : Module1.SelObj(i) = 0
                          For Each f As String In Directory.GetFiles(Path.GetDirectoryName(PictFile(i, "")), "PMB" & i & ".*")
                              File.Delete(f)
                          Next
                      Next
                      AddPicture(TestPicture(), 1)
                      Dim n As Integer = Module1.ObjPtr
                      If Jpg Then
                          Dim f As String = PictFile(n, "")
                          Using b As New Bitmap(f & ".bmp")
                              b.Save(f & ".JPG", Imaging.ImageFormat.Jpeg)
                          End Using
                          File.Delete(f & ".bmp")
                          Module1.Suffix(0, n) = ".JPG"
                      End If
                      MainForm.mnuTravail.PerformClick()
                      DlgEdit.Repaint() ' as its Activated does
                      Dim cx As Integer = (ObjX0(0, n) + ObjX1(0, n)) \ 2, cy As Integer = (ObjY0(0, n) + ObjY1(0, n)) \ 2
                      Mouse(DlgEdit.CanE, "Down", cx, cy)
                      Mouse(DlgEdit.CanE, "Up", cx, cy)
                      Assert.Equal(1, SelObj(n))
                      Return n
                  End Function)
    End Function

    Private Shared Function PictFile(ByVal n As Integer, ByVal Suffix As String) As String
        Return Path.Combine(Home, "MiniBook files", "MBtemp", "PMB" & n & Suffix)
    End Function

    ' The page picture as the page draws it: the file named by its Suffix.
    Private Shared Function Saved(ByVal n As Integer) As Bitmap
        Return New Bitmap(New MemoryStream(File.ReadAllBytes(PictFile(n, Module1.Suffix(0, n)))))
    End Function

    ' Spread of the grey ramp row 5 of a picture.
    Private Shared Function Spread(ByVal p As Bitmap, ByVal y As Integer) As Integer
        Dim lo As Integer = 255, hi As Integer = 0
        For x As Integer = 0 To p.Width - 1
            lo = Math.Min(lo, CInt(p.GetPixel(x, y).R)) : hi = Math.Max(hi, CInt(p.GetPixel(x, y).R))
        Next
        Return hi - lo
    End Function

    ' Runs a step that opens a modal dialog, answers it with Answer, and waits for the step.
    Private Shared Sub Modal(ByVal Opens As Action, ByVal Dlg As Form, ByVal Answer As Action)
        Dim h As IAsyncResult = UiBegin(Opens)
        Try
            WaitUntil(Function() h.IsCompleted OrElse Ui(Function() Dlg.Visible), 10)
            If Not h.IsCompleted Then Ui(Sub()
                                             Raise(Dlg, "OnActivated", EventArgs.Empty) ' as the window system does on showing it
                                             Answer()
                                         End Sub)
        Finally
            If Not h.IsCompleted Then Ui(Sub() Dlg.Hide())
            UiEnd(h)
        End Try
    End Sub

    ' The page (the editor's canvas) shows at the picture's place the saved picture's colour at (fx, fy),
    ' given as fractions of its size.
    Private Shared Sub ShownOnPage(ByVal n As Integer, ByVal fx As Double, ByVal fy As Double)
        Dim p As Bitmap = Saved(n)
        Dim want As Color = p.GetPixel(CInt(fx * (p.Width - 1)), CInt(fy * (p.Height - 1)))
        Dim got As Color = Ui(Function() DlgEdit.BackDrag.GetPixel(ObjX0(0, n) + CInt(fx * (ObjX1(0, n) - ObjX0(0, n) - 1)), ObjY0(0, n) + CInt(fy * (ObjY1(0, n) - ObjY0(0, n) - 1))))
        Assert.InRange(CInt(got.R), want.R - 12, want.R + 12)
    End Sub

    Private Shared Sub CloseEditor()
        Ui(Sub() DlgEdit.Pub1.PerformClick())
    End Sub

    <Fact>
    Public Sub ContrastRaisesTheSpreadAndOkSavesIt()
        Dim n As Integer = EditPicture(True)
        Modal(Sub() ClickTool(DlgEdit.TBImg, 3), DlgContrast,
              Sub()
                  DlgContrast.TrackBar1.Value = 40
                  DlgContrast.Cmd2.PerformClick()
                  DlgContrast.Button3.PerformClick()
              End Sub)
        Assert.True(Spread(Saved(n), 5) > 90 + 20)
        ShownOnPage(n, 0.3, 0.35)
        ' A filter writes only the inner pixels; the picture's border keeps its colours.
        Modal(Sub() ClickTool(DlgEdit.TBImg, 3), DlgContrast,
              Sub()
                  DlgContrast.TrackBar1.Value = 0
                  DlgContrast.CkBFilter0.Checked = True
                  DlgContrast.Cmd2.PerformClick()
                  DlgContrast.Button3.PerformClick()
              End Sub)
        Assert.True(Saved(n).GetPixel(20, 0).R > 60, "top border kept")
        CloseEditor()
    End Sub

    <Fact>
    Public Sub DeformPullsTheCornerInAndOkSavesIt()
        Dim n As Integer = EditPicture(True)
        Modal(Sub() ClickTool(DlgEdit.TBImg, 1), DlgDeform,
              Sub()
                  ' The 40x30 picture sits in the middle of the preview; its bottom-right handle is pulled in.
                  Dim x As Integer = (DlgDeform.CanPrev.Width - 40) / 2 - 1, y As Integer = (DlgDeform.CanPrev.Height - 30) / 2
                  Mouse(DlgDeform.CanPrev, "Down", x + 38, y + 28)
                  Mouse(DlgDeform.CanPrev, "Move", x + 20, y + 15)
                  Mouse(DlgDeform.CanPrev, "Up", x + 20, y + 15)
                  DlgDeform.PubRedraw.PerformClick()
                  DlgDeform.Ok.PerformClick()
              End Sub)
        Dim p As Bitmap = Saved(n)
        Assert.Equal(New Size(40, 30), p.Size)
        Assert.True(p.GetPixel(38, 28).R > 200, "corner left white")
        Assert.True(p.GetPixel(1, 22).R < 40, "black kept")
        Assert.True(p.GetPixel(0, 29).R < 40, "bottom row kept")
        ShownOnPage(n, 0.6, 0.75)
        CloseEditor()
    End Sub

    <Fact>
    Public Sub VariationOnAJpgPictureIsSavedAndReloaded()
        Dim n As Integer = EditPicture(True)
        Assert.Equal(".JPG", Module1.Suffix(0, n))
        Modal(Sub() ClickTool(DlgEdit.TBImg, 4), DlgVariations,
              Sub()
                  Raise(DlgVariations.CanPrev0, "OnClick", EventArgs.Empty)
                  DlgVariations.CmdOk.PerformClick()
              End Sub)
        Dim c As Color = Saved(n).GetPixel(20, 5)
        Assert.True(CInt(c.R) - c.G > 15, "redder: " & c.ToString())
        ShownOnPage(n, 0.7, 0.35)
        CloseEditor()
    End Sub

    ' Cut keeps the framed part; undo and redo step through it; a second cut session starts its own undo list.
    <Fact>
    Public Sub CutGivesTheCutSizeWithUndoAndRedo()
        For Session As Integer = 1 To 2
            Dim n As Integer = EditPicture(Session = 2)
            Dim Sizes As New List(Of Size)
            Modal(Sub() ClickTool(DlgEdit.TBImg, 5), DlgCut,
                  Sub()
                      ' The 40x30 picture sits in the middle of the preview; its bottom-right corner is pulled in.
                      Dim x As Integer = (DlgCut.CanPrev.Width - 40) \ 2, y As Integer = (DlgCut.CanPrev.Height - 30) \ 2
                      Mouse(DlgCut.CanPrev, "Down", x + 38, y + 28)
                      Mouse(DlgCut.CanPrev, "Move", x + 10 * Session, y + 10 * Session)
                      Mouse(DlgCut.CanPrev, "Up", x + 10 * Session, y + 10 * Session)
                      DlgCut.Button4.PerformClick()
                      Sizes.Add(Saved(n).Size)
                      DlgCut.PubUndo.PerformClick()
                      Sizes.Add(Saved(n).Size)
                      DlgCut.PubRedo.PerformClick()
                      Sizes.Add(Saved(n).Size)
                      DlgCut.Button1.PerformClick()
                  End Sub)
            Dim Cut As New Size(10 * Session, 10 * Session)
            Assert.Equal({Cut, New Size(40, 30), Cut}, Sizes.ToArray())
            CloseEditor()
        Next
    End Sub

    ' Rotate by a chosen angle: 90 swaps width and height. A second session closed with Ok and no Redraw
    ' leaves the picture as it is.
    <Fact>
    Public Sub RotateByAnAngleTwiceInARun()
        Dim n As Integer = EditPicture()
        Modal(Sub() DlgEdit.MenuItem15.PerformClick(), DlgAngle,
              Sub()
                  DlgAngle.TrackBar1.Value = 90
                  Raise(DlgAngle.TrackBar1, "OnScroll", EventArgs.Empty)
                  DlgAngle.cmd2.PerformClick()
                  DlgAngle.Button2.PerformClick()
              End Sub)
        Assert.Equal(New Size(30, 40), Saved(n).Size)
        Assert.True(Saved(n).GetPixel(25, 20).R < 40 And Saved(n).GetPixel(5, 20).R > 60, "black half turned to the right")
        ShownOnPage(n, 0.7, 0.5)
        Modal(Sub() DlgEdit.MenuItem15.PerformClick(), DlgAngle, Sub() DlgAngle.Button2.PerformClick())
        Assert.Equal(New Size(30, 40), Saved(n).Size)
        Assert.Equal(".bmp", Module1.Suffix(0, n))
        CloseEditor()
    End Sub

    <Fact>
    Public Sub ScaleResizesThePictureOnThePage()
        Dim n As Integer = EditPicture()
        Modal(Sub() ClickTool(DlgEdit.TBObj, 2), DlgScale,
              Sub()
                  DlgScale.EdfScaleX.Text = "200" : DlgScale.EdfScaleY.Text = "200"
                  DlgScale.Button1.PerformClick()
              End Sub)
        ' The percentages are of 1.05 times the picture size.
        Assert.Equal(85, Ui(Function() ObjX1(0, n) - ObjX0(0, n)))
        Assert.InRange(Ui(Function() ObjY1(0, n) - ObjY0(0, n)), 63, 65)
        ShownOnPage(n, 0.5, 0.75)
        CloseEditor()
    End Sub

    <Fact>
    Public Sub AlignMovesThePictureToThePageLeft()
        Dim n As Integer = EditPicture()
        Modal(Sub() ClickTool(DlgEdit.TBObj, 0), DlgAlign,
              Sub()
                  DlgAlign.Chkabs.Checked = False
                  DlgAlign.RobV1.Checked = True
                  DlgAlign.Button1.PerformClick()
              End Sub)
        Assert.Equal(1, Ui(Function() ObjX0(0, n)))
        ShownOnPage(n, 0.3, 0.75)
        CloseEditor()
    End Sub

    ' Opens the bitmap editor on the selected picture with the editor's Bitmap tool, as a user does.
    Private Shared Sub OpenBitmapEditor()
        Ui(Sub() ClickTool(DlgEdit.ToolBar1, 2))
        Assert.True(Ui(Function() DlgBitmap.Visible))
        Ui(Sub() Raise(DlgBitmap, "OnActivated", EventArgs.Empty)) ' as the window system does on showing it
    End Sub

    Private Shared Sub Stroke(ByVal Tool As Integer, ByVal x0 As Integer, ByVal y0 As Integer, ByVal x1 As Integer, ByVal y1 As Integer)
        Ui(Sub()
               ClickTool(DlgBitmap.TBbitmap, Tool)
               Mouse(DlgBitmap.CanBit, "Down", x0, y0)
               For i As Integer = 1 To 20
                   Mouse(DlgBitmap.CanBit, "Move", x0 + (x1 - x0) * i \ 20, y0 + (y1 - y0) * i \ 20)
               Next
               Mouse(DlgBitmap.CanBit, "Up", x1, y1)
           End Sub)
    End Sub

    ' A pencil stroke on a .jpg picture, undone and redone, is saved by Ok, reloaded by the page and shown.
    <Fact>
    Public Sub BitmapPencilStrokeOnAJpgPictureIsSaved()
        Dim n As Integer = EditPicture(True)
        OpenBitmapEditor()
        Ui(Sub() DlgBitmap.mnuPS4.PerformClick())
        Stroke(2, 10, 7, 30, 7)
        Ui(Sub() DlgBitmap.BvBUndo.PerformClick())
        Assert.True(Ui(Function() DlgBitmap.BckBit.GetPixel(20, 7).R) > 80)
        Ui(Sub() DlgBitmap.BvBRedo.PerformClick())
        ' The pipette picks the light grey at the ramp's right end; the pencil draws it on the black half.
        Stroke(3, 39, 2, 39, 2)
        Stroke(2, 10, 22, 30, 22)
        Ui(Sub() DlgBitmap.PushOk.PerformClick())
        Assert.True(Ui(Function() DlgEdit.Visible))
        Dim p As Bitmap = Saved(n)
        For x As Integer = 12 To 28 Step 4
            Assert.True(p.GetPixel(x, 7).R < 40, "stroke at " & x)
        Next
        Assert.True(p.GetPixel(20, 2).R > 80, "above the stroke")
        Assert.InRange(CInt(p.GetPixel(20, 22).R), 140, 200)
        ShownOnPage(n, 0.5, 7 / 29)
        CloseEditor()
    End Sub

    ' The other tools on a new blank picture made with the editor's Bitmap tool: rectangle, eraser, and the
    ' select tool clicked without a drag.
    <Fact>
    Public Sub BitmapRectangleEraserAndSelectClickOnANewPicture()
        Dim n As Integer = EditPicture()
        Ui(Sub()
               Dim cx As Integer = ObjX1(0, n) + 20
               DlgEdit.DeSelectAll()
               ClickTool(DlgEdit.ToolBar1, 2)
               Mouse(DlgEdit.CanE, "Down", cx, 20)
               Mouse(DlgEdit.CanE, "Move", cx + 50, 60)
               Mouse(DlgEdit.CanE, "Up", cx + 50, 60)
           End Sub)
        Assert.True(Ui(Function() DlgBitmap.Visible))
        Ui(Sub() Raise(DlgBitmap, "OnActivated", EventArgs.Empty)) ' as the window system does on showing it
        Dim m As Integer = Ui(Function() Module1.ObjPtr)
        Assert.NotEqual(n, m)
        Ui(Sub() DlgBitmap.mnuPS2.PerformClick())
        Stroke(6, 5, 5, 40, 30)
        Stroke(9, 4, 15, 4, 15)
        Dim p As Bitmap = Ui(Function() New Bitmap(DlgBitmap.BckBit))
        ' The rectangle is drawn in the outline's plain colour.
        Dim Outline As Integer = Ui(Function() Module1.OutColor.ToArgb())
        Assert.True(p.GetPixel(20, 5).ToArgb() = Outline And p.GetPixel(5, 10).ToArgb() = Outline, "rectangle")
        Assert.True(p.GetPixel(5, 18).R > 200, "erased")
        Assert.True(p.GetPixel(45, 35).R > 200, "outside stays white")
        Ui(Sub()
               ClickTool(DlgBitmap.TBbitmap, 0)
               Mouse(DlgBitmap.CanBit, "Down", 2, 2)
               Mouse(DlgBitmap.CanBit, "Up", 2, 2)
           End Sub)
        ' A selection at the left edge is put back into the picture by Ok.
        Stroke(0, 0, 0, 12, 12)
        Ui(Sub() DlgBitmap.PushOk.PerformClick())
        Assert.Equal(p.Size, Saved(m).Size)
        Assert.Equal(Outline, Saved(m).GetPixel(5, 10).ToArgb())
        CloseEditor()
    End Sub
End Class
