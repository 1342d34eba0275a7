Imports System.Drawing
Imports System.IO
Imports System.Reflection

' The page editor (FrmEdit) as a user drives it: opened from the main window on page 1, its
' toolbars, menus, canvas mouse and keys raised through the controls' own events.
Public Class PageEditorTests
    Implements IDisposable
    Private Shared ReadOnly Temp As String = Path.Combine(Home, "MiniBook files/MBtemp")

    ' Each test leaves the program at its main window, as the other tests expect it.
    Public Sub Dispose() Implements IDisposable.Dispose
        Ui(Sub()
               DlgBitmap.Hide()
               DlgTextPalette.Hide()
               If DlgEdit.Visible Then DlgEdit.Hide() : MainForm.Show()
           End Sub)
    End Sub

    ' Raises a control's event (OnMouseDown, OnButtonClick, OnKeyDown ...) as a user's action does.
    Private Shared Sub Raise(ByVal c As Object, ByVal OnName As String, ByVal e As EventArgs)
        c.GetType().GetMethod(OnName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public, Nothing, {e.GetType()}, Nothing).Invoke(c, {e})
    End Sub

    Private Shared Sub Tool(ByVal tb As ToolBar, ByVal i As Integer)
        Raise(tb, "OnButtonClick", New ToolBarButtonClickEventArgs(tb.Buttons(i)))
    End Sub

    Private Shared Sub Mouse(ByVal What As String, ByVal x As Integer, ByVal y As Integer)
        Raise(DlgEdit.CanE, "On" & What, New MouseEventArgs(MouseButtons.Left, 1, x, y, 0))
    End Sub

    Private Shared Sub Drag(ByVal x0 As Integer, ByVal y0 As Integer, ByVal x1 As Integer, ByVal y1 As Integer)
        Mouse("MouseDown", x0, y0)
        Mouse("MouseMove", (x0 + x1) \ 2, (y0 + y1) \ 2)
        Mouse("MouseMove", x1, y1)
        Mouse("MouseUp", x1, y1)
    End Sub

    Private Shared Sub Key(ByVal k As Keys)
        Raise(DlgEdit, "OnKeyDown", New KeyEventArgs(k))
    End Sub

    ' Empties page 1 and puts the given objects on it: {slot, type, x0, y0, x1, y1}.
    Private Shared Sub NewPage(ByVal ParamArray Objs As Integer()())
        For Each f As String In Directory.GetFiles(Temp)
            If System.Text.RegularExpressions.Regex.IsMatch(Path.GetFileName(f), "^T?PMB\d{1,2}(\.\w+|pict\.bmp)?$", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then File.Delete(f)
        Next
        For i As Integer = 0 To 99
            ObjIs(0, i) = 0 : ObjDt(0, i) = "" : Suffix(0, i) = ""
        Next
        For Each o As Integer() In Objs
            ObjIs(0, o(0)) = o(1) : ObjX0(0, o(0)) = o(2) : ObjY0(0, o(0)) = o(3) : ObjX1(0, o(0)) = o(4) : ObjY1(0, o(0)) = o(5)
            If o(1) = 1 Then
                Using b As New Bitmap(o(4) - o(2), o(5) - o(3))
                    Graphics.FromImage(b).Clear(Color.Red)
                    b.Save(PmbFile(o(0), ".bmp"), Imaging.ImageFormat.Bmp)
                End Using
                Suffix(0, o(0)) = ".bmp" : ObjDt(0, o(0)) = "0"
            ElseIf o(1) = 2 Then
                Using r As New RichTextBox
                    r.Text = "Text " & o(0) & vbCr
                    r.SaveFile(PmbFile(o(0), ""), RichTextBoxStreamType.RichText)
                End Using
            ElseIf o(1) > 3 And o(1) < 9 Then
                ObjDt(0, o(0)) = VectDef
            End If
        Next
    End Sub

    Private Shared Function PmbFile(ByVal Slot As Integer, ByVal Ext As String) As String
        Return Path.Combine(Temp, "PMB" & Slot & Ext)
    End Function

    ' Opens the editor on page 1 by a double-click on its page in the main window.
    Private Shared Sub OpenEditor(ByVal ParamArray Objs As Integer()())
        ProgramHost.Start()
        Threading.Thread.Sleep(1000)
        Ui(Sub()
               DlgEdit.Hide()
               ModuleInit.InitMain()
               NewPage(Objs)
               ' A text selected when the editor last closed leaves state 2 behind (InitDlgEdit keeps it).
               TextIsEdited = 0
               Raise(MainForm.CanM1, "OnDoubleClick", EventArgs.Empty)
           End Sub)
        WaitUntil(Function() Ui(Function() DlgEdit.Visible))
        Ui(Sub() Assert.Equal(1, SelPage))
    End Sub

    Private Shared Function Selected() As String
        Return Ui(Function() String.Join(",", Enumerable.Range(0, 100).Where(Function(i) SelObj(i) > 0)))
    End Function

    <Fact>
    Public Sub SelectMoveAndResize()
        OpenEditor({3, 5, 20, 40, 80, 100}, {7, 6, 150, 40, 230, 120})
        Ui(Sub()
               Mouse("MouseDown", 5, 250) : Mouse("MouseUp", 5, 250)
               Mouse("MouseDown", 50, 70) : Mouse("MouseUp", 50, 70)
               Assert.Equal("3", Selected())
               Assert.Equal(1, MultiSel)
               Mouse("MouseDown", 5, 200) : Mouse("MouseUp", 5, 200)
               Assert.Equal("", Selected())
               ' Rubber band round both objects.
               Drag(10, 30, 250, 140)
               Assert.Equal("3,7", Selected())
               Assert.Equal(20, X0Sel) : Assert.Equal(230, X1Sel)
               DlgEdit.mnuDeselect.PerformClick()
               Assert.Equal("", Selected())
               DlgEdit.mnuSelectAll.PerformClick()
               Assert.Equal("3,7", Selected())
               ' LitArr selects ObjPtr, then steps to the next object; Alt (Keys.Menu) wraps round.
               DlgEdit.mnuDeselect.PerformClick()
               ObjPtr = 3
               DlgEdit.LitArr.Value = 0
               Assert.Equal("3", Selected())
               DlgEdit.LitArr.Value = 0
               Assert.Equal("7", Selected())
               Key(Keys.Menu)
               Assert.Equal("3", Selected())
               ' Drag the selected rectangle 30 right and 20 down, then nudge it left by a key.
               Drag(50, 70, 80, 90)
               Assert.Equal(50, ObjX0(0, 3)) : Assert.Equal(60, ObjY0(0, 3))
               Assert.Equal(110, ObjX1(0, 3)) : Assert.Equal(120, ObjY1(0, 3))
               Key(Keys.Left)
               Assert.Equal(49, ObjX0(0, 3)) : Assert.Equal(109, ObjX1(0, 3))
               ' The bottom-right handle doubles the width.
               Drag(107, 118, 167, 118)
               Assert.Equal(49, ObjX0(0, 3)) : Assert.Equal(60, ObjY0(0, 3))
               Assert.InRange(ObjX1(0, 3), 166, 170)
               Assert.Equal(150, ObjX0(0, 7))
           End Sub)
    End Sub

    ' Answers a modal dialog the step opens: waits for it, runs Answer on the UI thread, waits for the step.
    Private Shared Sub Modal(ByVal Work As Action, ByVal Dlg As Form, ByVal Answer As Action)
        Dim h As IAsyncResult = UiBegin(Work)
        WaitUntil(Function() Ui(Function() Dlg.Visible))
        Ui(Answer)
        UiEnd(h)
        ' Mono leaves the other forms disabled when a modal dialog ends by Hide (these dialogs
        ' hide themselves); Windows enables them again.
        Ui(Sub()
               For Each f As Form In Application.OpenForms
                   f.Enabled = True
               Next
           End Sub)
    End Sub

    ' A step that pops up a context menu, then the user's pick of one of its items.
    Private Shared Sub Pick(ByVal Work As Action, ByVal Menu As ContextMenu, ByVal Item As MenuItem)
        Dim h As IAsyncResult = UiBegin(Work)
        Threading.Thread.Sleep(500)
        Ui(Sub()
               Item.PerformClick()
               GetType(ContextMenu).GetMethod("Hide", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Menu, Nothing)
           End Sub)
        UiEnd(h)
    End Sub

    <Fact>
    Public Sub ScaleAlignAndStack()
        OpenEditor({3, 1, 20, 40, 120, 100}, {5, 2, 150, 60, 230, 100})
        Ui(Sub()
               Mouse("MouseDown", 50, 70) : Mouse("MouseUp", 50, 70)
               Assert.True(DlgEdit.PanObj.Visible And DlgEdit.TBObj.Buttons(2).Visible)
           End Sub)
        ' Size: FrmScale opens on the picture's own size (100 px wide is 95%).
        Modal(Sub() Tool(DlgEdit.TBObj, 2), DlgScale,
              Sub()
                  Assert.Equal(95, CInt(Val(DlgScale.EdfScaleX.Text)))
                  DlgScale.EdfScaleX.Text = "50" : DlgScale.EdfScaleY.Text = "200"
                  DlgScale.Button1.PerformClick()
              End Sub)
        Ui(Sub()
               Assert.Equal(20, ObjX0(0, 3)) : Assert.InRange(ObjX1(0, 3), 72, 74)
               Assert.InRange(ObjY1(0, 3), 40 + 126, 40 + 128)
               ' A group: the alignment button shows, and FrmAlign puts both tops on the group's top.
               Drag(5, 30, 250, 200)
               Assert.Equal("3,5", Selected())
               Assert.True(DlgEdit.PanObj.Visible And DlgEdit.TBObj.Buttons(0).Visible)
           End Sub)
        Modal(Sub() Tool(DlgEdit.TBObj, 0), DlgAlign,
              Sub()
                  DlgAlign.RobH1.Checked = True : DlgAlign.RobV0.Checked = True : DlgAlign.Chkabs.Checked = True
                  DlgAlign.Button1.PerformClick()
              End Sub)
        Ui(Sub()
               Assert.Equal(40, ObjY0(0, 5)) : Assert.Equal(80, ObjY1(0, 5))
               ' Layer: the picture to the front passes the text, and the files follow their slots.
               Mouse("MouseDown", 5, 250) : Mouse("MouseUp", 5, 250)
               Mouse("MouseDown", 50, 70) : Mouse("MouseUp", 50, 70)
               Assert.Equal("3", Selected())
           End Sub)
        Pick(Sub() Tool(DlgEdit.TBObj, 1), DlgEdit.mnuSwap, DlgEdit.mnuFront)
        Ui(Sub()
               Assert.Equal(1, ObjIs(0, 99)) : Assert.Equal(2, ObjIs(0, 4)) : Assert.Equal(0, ObjIs(0, 3))
               Assert.Equal("99", Selected())
           End Sub)
        Assert.True(File.Exists(PmbFile(99, ".bmp")))
        Assert.False(File.Exists(PmbFile(3, ".bmp")))
        Assert.Contains("Text 5", File.ReadAllText(PmbFile(4, "")))
        Pick(Sub() Tool(DlgEdit.TBObj, 1), DlgEdit.mnuSwap, DlgEdit.mnuBehind)
        Ui(Sub()
               Assert.Equal(1, ObjIs(0, 0)) : Assert.Equal(2, ObjIs(0, 5))
           End Sub)
        Assert.True(File.Exists(PmbFile(0, ".bmp")))
        Assert.Contains("Text 5", File.ReadAllText(PmbFile(5, "")))
    End Sub
    <Fact>
    Public Sub NewTextEditTextAndTeoText()
        OpenEditor({9, 15, 220, 40, 300, 100})
        File.WriteAllText(PmbFile(9, ""), "{\rtf1 Teo\par}")
        Dim Slot As Integer
        Ui(Sub()
               Tool(DlgEdit.ToolBar1, 1)
               Drag(40, 40, 200, 120)
               Slot = ObjPtr
               Assert.Equal(2, ObjIs(0, Slot))
               Assert.Equal(3, TextIsEdited)
               Assert.True(DlgEdit.EdF.Visible And DlgTextPalette.Visible)
               ' The palette follows the caret onto a wrapped line.
               DlgEdit.EdF.Text = "Hello world, a text long enough to wrap in its box"
               DlgEdit.EdF.Select(45, 0)
               DlgEdit.EdF.Text = "Hello"
               DlgEdit.EdF.SelectAll()
               DlgTextPalette.BvbG.PerformClick()
               DlgEdit.BvBFixText.PerformClick()
               Assert.Equal(0, TextIsEdited)
               Assert.False(DlgEdit.EdF.Visible)
           End Sub)
        Dim Rtf As String = File.ReadAllText(PmbFile(Slot, ""))
        Assert.Contains("Hello", Rtf) : Assert.Contains("\b", Rtf)
        ' Edit it again: select, then the text button reopens it in EdF.
        Ui(Sub()
               Mouse("MouseDown", 100, 80) : Mouse("MouseUp", 100, 80)
               Assert.Equal(2, TextIsEdited)
               Tool(DlgEdit.ToolBar1, 1)
               Assert.Equal(3, TextIsEdited)
               Assert.StartsWith("Hello", DlgEdit.EdF.Text)
               DlgEdit.EdF.Text = "Hello again"
               DlgEdit.BvBFixText.PerformClick()
               ' An empty new text is dropped.
               Tool(DlgEdit.ToolBar1, 1)
               Drag(40, 150, 200, 200)
               Dim Empty As Integer = ObjPtr
               Assert.Equal(2, ObjIs(0, Empty))
               DlgEdit.BvBFixText.PerformClick()
               Assert.Equal(0, ObjIs(0, Empty))
               ' Teo text: edited on yellow; ObjDt tells whether it holds text.
               Mouse("MouseDown", 250, 70) : Mouse("MouseUp", 250, 70)
               Tool(DlgEdit.ToolBar1, 1)
               Assert.Equal(Color.FromArgb(255, 255, 110), DlgEdit.EdF.BackColor)
               DlgEdit.EdF.Text = ""
               DlgEdit.BvBFixText.PerformClick()
               Assert.Equal("-1", ObjDt(0, 9)) : Assert.Equal(15, ObjIs(0, 9))
           End Sub)
        Assert.Contains("Hello again", File.ReadAllText(PmbFile(Slot, "")))
    End Sub

    <Fact>
    Public Sub HeaderButtonCommitsAPendingText()
        OpenEditor({4, 2, 40, 40, 200, 100})
        Ui(Sub()
               Mouse("MouseDown", 100, 70) : Mouse("MouseUp", 100, 70)
               Assert.Equal(2, TextIsEdited)
               ' Whole-text formatting while only selected, then the header/footer button.
               DlgTextPalette.BvbG.PerformClick()
           End Sub)
        ' The button commits the text instead of popping up the header/footer menu.
        Dim h As IAsyncResult = UiBegin(Sub() Tool(DlgEdit.ToolBar1, 8))
        Try
            WaitUntil(Function() h.IsCompleted, 5)
        Finally
            If Not h.IsCompleted Then Ui(Sub() GetType(ContextMenu).GetMethod("Hide", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(DlgEdit.CMnuHdFt, Nothing))
            UiEnd(h)
        End Try
        Ui(Sub()
               Assert.Equal(0, TextIsEdited)
               Assert.Equal(2, ObjIs(0, 4))
               Assert.Equal("", Selected())
               Assert.True(DlgEdit.ToolBar1.Buttons(0).Pushed)
           End Sub)
        Assert.Contains("Text 4", File.ReadAllText(PmbFile(4, "")))
    End Sub
    <Fact>
    Public Sub VectorShapesPenPolygonAndTextAsBitmap()
        OpenEditor()
        Ui(Sub()
               Tool(DlgEdit.ToolBar1, 3)
               Assert.True(DlgEdit.PanVect.Visible And DlgEdit.vTB.Buttons(2).Pushed)
               Drag(30, 40, 130, 100)
               Assert.Equal(6, ObjIs(0, 0)) : Assert.Equal(VectDef, ObjDt(0, 0))
               ' A horizontal line.
               Tool(DlgEdit.ToolBar1, 3) : Tool(DlgEdit.vTB, 0)
               Drag(30, 150, 180, 150)
               Assert.Equal(4, ObjIs(0, 1)) : Assert.Equal(30, ObjX0(0, 1)) : Assert.Equal(180, ObjX1(0, 1))
               ' It shows in the outline's plain first colour, blue.
               DlgEdit.Repaint()
               Assert.Equal(Color.Blue.ToArgb(), DlgEdit.BackDrag.GetPixel(100, 150).ToArgb())
               ' Pen size of the selected ellipse, clamped to 127.
               Mouse("MouseDown", 80, 70) : Mouse("MouseUp", 80, 70)
               Assert.Equal("0", Selected())
               DlgEdit.EdfPenSize.Text = "300"
               Assert.Equal(127, CInt(Val(ObjDt(0, 0))))
               ' A polygon from preset 3.
               Tool(DlgEdit.ToolBar1, 3) : Tool(DlgEdit.vTB, 5)
               Assert.True(DlgEdit.CanVect.Visible)
               DlgEdit.VScrollVect.Value = 3
               Drag(200, 40, 260, 100)
               Assert.Equal(9, ObjIs(0, 2)) : Assert.Equal(PolyDef, ObjDt(0, 2))
               ' Multi-line vector text.
               Tool(DlgEdit.ToolBar1, 3) : Tool(DlgEdit.vTB, 7)
               DlgEdit.EdfTextM.Text = "Hi there"
               Drag(30, 200, 200, 260)
               Assert.Equal(12, ObjIs(0, 3)) : Assert.Contains("Hi there", ObjDt(0, 3))
               Mouse("MouseDown", 100, 230) : Mouse("MouseUp", 100, 230)
               Assert.True(DlgEdit.ChkBitmap.Visible)
           End Sub)
        ' Save as bitmap: after the warning the text is a picture in PMB3.bmp.
        Modal(Sub() DlgEdit.ChkBitmap.Checked = True, DlgAlert, Sub() DlgAlert.Button1.PerformClick())
        Ui(Sub()
               Assert.Equal(1, ObjIs(0, 3)) : Assert.Equal(".bmp", Suffix(0, 3))
               DlgEdit.Repaint()
           End Sub)
        Assert.True(File.Exists(PmbFile(3, ".bmp")))
    End Sub
    <Fact>
    Public Sub PictureToolsAndNewPicture()
        Dim NewSlot As Integer
        OpenEditor({3, 1, 20, 40, 120, 100})
        ' A .jpg picture, red on the left and blue on the right.
        Using b As New Bitmap(100, 60)
            Dim g As Graphics = Graphics.FromImage(b)
            g.Clear(Color.Red) : g.FillRectangle(Brushes.Blue, 50, 0, 50, 60)
            b.Save(PmbFile(3, ".jpg"), Imaging.ImageFormat.Jpeg)
        End Using
        Ui(Sub()
               Suffix(0, 3) = ".jpg"
               Mouse("MouseDown", 50, 70) : Mouse("MouseUp", 50, 70)
               Assert.True(DlgEdit.PanImg.Visible)
               ' Transparency toggles the picture's data flag.
               Tool(DlgEdit.TBImg, 6)
               Assert.Equal("1", ObjDt(0, 3))
           End Sub)
        Pick(Sub() Tool(DlgEdit.TBImg, 0), DlgEdit.CMnuMirror, DlgEdit.mnuHorizontal)
        ' The mirrored picture is PMB3.bmp now, blue on the left.
        Ui(Sub() Assert.Equal(".bmp", Suffix(0, 3)))
        Using b As New Bitmap(PmbFile(3, ".bmp"))
            Assert.True(b.GetPixel(10, 30).B > 200 And b.GetPixel(90, 30).R > 200)
        End Using
        File.Delete(PmbFile(3, ".jpg"))
        ' Rotation by 90 turns the picture and its frame.
        Pick(Sub() Tool(DlgEdit.TBImg, 2), DlgEdit.MnuRotate, DlgEdit.MenuItem1)
        Using b As New Bitmap(PmbFile(3, ".bmp"))
            Assert.Equal(60, b.Width) : Assert.Equal(100, b.Height)
            Assert.True(b.GetPixel(30, 10).B > 200 And b.GetPixel(30, 90).R > 200)
        End Using
        Ui(Sub()
               Assert.True(ObjY1(0, 3) - ObjY0(0, 3) > ObjX1(0, 3) - ObjX0(0, 3))
               ' The picture button edits the selected picture in the bitmap editor.
               Tool(DlgEdit.ToolBar1, 2)
               Assert.True(DlgBitmap.Visible)
               DlgBitmap.Hide()
               ' With nothing selected it makes a new white picture of the dragged size.
               Tool(DlgEdit.ToolBar1, 2)
               Drag(150, 40, 250, 90)
               NewSlot = Enumerable.Range(0, 100).First(Function(i) i <> 3 And ObjIs(0, i) = 1)
               Assert.Equal(".bmp", Suffix(0, NewSlot))
               Assert.True(DlgBitmap.Visible)
               DlgBitmap.Hide()
           End Sub)
        Using b As New Bitmap(PmbFile(NewSlot, ".bmp"))
            Assert.InRange(b.Width, 100, 101) : Assert.InRange(b.Height, 50, 51)
            Assert.Equal(Color.White.ToArgb(), b.GetPixel(50, 25).ToArgb())
        End Using
    End Sub
    ' A visible form by type name, e.g. Mono's file dialog (CommonDialog+DialogForm).
    Private Shared Function OpenForm(ByVal TypePart As String) As Form
        Return Ui(Function() Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Visible And f.GetType().FullName.Contains(TypePart)))
    End Function

    <Fact>
    Public Sub MovieSoundLinkAndHeaderOpenTheirDialogs()
        OpenEditor()
        Dim Avi As String = Path.Combine(Home, "clip.avi")
        File.WriteAllText(Avi, "RIFF movie")
        ' Movie: the chosen .avi is copied to PMB<slot>.avi.
        Dim h As IAsyncResult = UiBegin(Sub()
                                            Tool(DlgEdit.ToolBar1, 4)
                                            Drag(30, 40, 130, 100)
                                        End Sub)
        WaitUntil(Function() OpenForm("DialogForm") IsNot Nothing)
        ' The user types the file's name and presses Open (Mono's FileDialog fields).
        Ui(Sub()
               Dim Fd As Type = GetType(FileDialog), Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic
               CType(Fd.GetField("fileNameComboBox", Flags).GetValue(MainForm.OpenFileDlg), ComboBox).Text = Avi
               CType(Fd.GetField("openSaveButton", Flags).GetValue(MainForm.OpenFileDlg), Button).PerformClick()
           End Sub)
        UiEnd(h)
        Ui(Sub()
               DlgEdit.Enabled = True
               Assert.Equal(3, ObjIs(0, 0)) : Assert.Equal(".avi", Suffix(0, 0)) : Assert.EndsWith("clip.avi", ObjDt(0, 0))
           End Sub)
        Assert.Equal("RIFF movie", File.ReadAllText(PmbFile(0, ".avi")))
        ' Sound and link open their dialogs on a dragged frame.
        Modal(Sub()
                  Tool(DlgEdit.ToolBar1, 5)
                  Drag(30, 150, 60, 180)
              End Sub, DlgRecordSnd, Sub() DlgRecordSnd.DialogResult = DialogResult.Cancel)
        Modal(Sub()
                  Tool(DlgEdit.ToolBar1, 7)
                  Drag(30, 200, 60, 230)
              End Sub, DlgiLink, Sub()
                                     Assert.Equal("", DlgiLink.EdfLink.Text)
                                     DlgiLink.DialogResult = DialogResult.Cancel
                                 End Sub)
        ' Header: the header/footer menu's Header item opens FrmHF.
        Dim Menu As IAsyncResult = UiBegin(Sub() Tool(DlgEdit.ToolBar1, 8))
        Modal(Sub()
                  GetType(ContextMenu).GetMethod("Hide", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(DlgEdit.CMnuHdFt, Nothing)
                  DlgEdit.mnuHeader.PerformClick()
              End Sub, DlgHF, Sub() DlgHF.DialogResult = DialogResult.Cancel)
        UiEnd(Menu)
        Ui(Sub()
               Assert.Equal(0, HeaderOrFooter) : Assert.True(HeaderFooterChanged)
           End Sub)
    End Sub
    <Fact>
    Public Sub BackgroundClipboardUndoAndOk()
        OpenEditor({3, 1, 20, 40, 120, 100}, {5, 2, 150, 40, 230, 100})
        Dim HideMenu As Action(Of ContextMenu) = Sub(m) GetType(ContextMenu).GetMethod("Hide", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(m, Nothing)
        ' Background: the fill palette's colour becomes PMB0000.bmp; erase removes it.
        Dim Menu As IAsyncResult = UiBegin(Sub() Tool(DlgEdit.ToolBar1, 9))
        Modal(Sub()
                  HideMenu(DlgEdit.CMnuBckGrd)
                  DlgEdit.BckNew.PerformClick()
              End Sub, DlgFillInPalette, Sub()
                                             Raise(DlgFillInPalette.CanCol, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 3 + 16 + 8, 3 + 8, 0))
                                             DlgFillInPalette.Button1.PerformClick()
                                         End Sub)
        UiEnd(Menu)
        Assert.True(File.Exists(Path.Combine(Temp, "PMB0000.bmp")))
        Ui(Sub() Assert.True(DrawBackground))
        Pick(Sub() Tool(DlgEdit.ToolBar1, 9), DlgEdit.CMnuBckGrd, DlgEdit.BckErase)
        Assert.False(File.Exists(Path.Combine(Temp, "PMB0000.bmp")))
        ' Cut and undo of the picture, copy and paste of the text (Mono's clipboard holds no images).
        Ui(Sub()
               Assert.False(DrawBackground)
               Mouse("MouseDown", 50, 70) : Mouse("MouseUp", 50, 70)
               DlgEdit.mnuCut.PerformClick()
               Assert.Equal(0, ObjIs(0, 3))
               Assert.False(File.Exists(PmbFile(3, ".bmp")))
               DlgEdit.mnuUndo.PerformClick()
               Assert.Equal(1, ObjIs(0, 3)) : Assert.Equal(120, ObjX1(0, 3))
               Assert.True(File.Exists(PmbFile(3, ".bmp")))
               Mouse("MouseDown", 5, 250) : Mouse("MouseUp", 5, 250)
               Mouse("MouseDown", 190, 70) : Mouse("MouseUp", 190, 70)
               DlgEdit.mnuCopy.PerformClick()
               Assert.Equal(2, ObjIs(0, 5))
               DlgEdit.mnuPaste.PerformClick()
               Assert.Equal(2, Enumerable.Range(0, 100).Count(Function(i) ObjIs(0, i) = 2))
               Assert.Contains("Text 5", File.ReadAllText(PmbFile(ObjPtr, "")))
               ' OK: back to the main window with the page's thumbnail redrawn.
               DlgEdit.Pub1.PerformClick()
               Assert.False(DlgEdit.Visible) : Assert.True(MainForm.Visible)
           End Sub)
        Using b As New Bitmap(Path.Combine(Temp, "ThumB0.bmp"))
            Assert.Equal(Color.Red.ToArgb(), b.GetPixel(22, 42).ToArgb())
            Assert.Equal(Color.White.ToArgb(), b.GetPixel(130, 42).ToArgb())
        End Using
    End Sub
End Class
