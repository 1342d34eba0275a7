Imports System.Drawing
Imports System.IO
Imports System.Reflection

' The main window's jobs: page navigation, edit and context menus, drag and drop, the Teo pop-up,
' the page editor's doors, About and the preferences.
Public Class MainWindowTests

    ' Raises a control's event as the user's action does (OnMouseDown, OnDoubleClick, ...).
    Private Shared Sub Raise(ByVal Target As Object, ByVal OnName As String, ByVal Args As EventArgs)
        ' Unlike the Raise helpers in the other test classes, this one also searches public
        ' methods.
        Target.GetType().GetMethod(OnName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(Target, New Object() {Args})
    End Sub

    ' Form1's DrawBulle: which Teo bubbles MainAffichePages draws.
    Private Shared Function Bubbles() As Integer
        ' Reads MainForm's private DrawBulle field through reflection. The Object value is
        ' converted to Integer on return. The tests expect 2 after a bubble band and 0 after a
        ' sound band.
        Return GetType(Form1).GetField("DrawBulle", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(MainForm)
    End Function

    Private Shared Function Mouse(ByVal Button As MouseButtons, ByVal X As Integer, ByVal Y As Integer) As MouseEventArgs
        ' A single click at (X, Y) with no wheel delta.
        Return New MouseEventArgs(Button, 1, X, Y, 0)
    End Function

    Private Shared Sub EmptyPage(ByVal Page0 As Integer)
        ' Page0 is a 0-based page index: EmptyPage(1) clears page 2. All 100 object slots are
        ' cleared, and Draw2Pict then redraws that page.
        For i As Integer = 0 To 99
            Module1.ObjIs(Page0, i) = 0
            Module1.ObjDt(Page0, i) = ""
        Next
        Module1.Draw2Pict(Page0)
    End Sub

    Private Shared Function Objects(ByVal Page0 As Integer) As Integer
        For i As Integer = 0 To 99
            ' The function name serves as the counter. It starts at 0, so a page with no objects
            ' returns 0.
            If Module1.ObjIs(Page0, i) <> 0 Then Objects += 1
        Next
    End Function

    Private Shared Function Block(ByVal C As Color) As Bitmap
        ' Assigning to the function name sets the return value. The Graphics object is disposed
        ' once the 40x30 bitmap is filled with C.
        Block = New Bitmap(40, 30)
        Using G As Graphics = Graphics.FromImage(Block)
            G.Clear(C)
        End Using
    End Function

    ' Pages 2 and 3 (a middle spread): page 2 holds one red picture, page 3 is empty; the
    ' spread is shown with the given canvas selected.
    Private Shared Sub SpreadTwoThree(ByVal Selected As Integer)
        EmptyPage(1)
        EmptyPage(2)
        ' AddPicture takes a 1-based page, so 2 here fills index 1, which Objects(1) later counts
        ' as one object.
        Module1.AddPicture(Block(Color.Red), 2)
        ModuleInit.InitMain()
        MainForm.BvbRight.PerformClick()
        ' Selector(0) selects the left canvas (page 2) and Selector(1) the right one (page 3), as
        ' the SelPage asserts in the editor test show.
        MainForm.Selector(Selected)
    End Sub

    Private Shared Sub BackFromEditor()
        Ui(Sub()
               ' Hides the editor and shows MainForm again, so the next step's clicks and mouse
               ' events reach a visible main window.
               DlgEdit.Hide()
               MainForm.Show()
           End Sub)
    End Sub

    <Fact>
    Public Sub LeftMinAndRightMaxJumpToTheFirstAndLastPage()
        Ui(Sub()
               ' Last is the 0-based index of the last page. AddPicture is given Last + 1 because
               ' it counts pages from 1.
               Dim Last As Integer = Module1.MaxPage - 1
               EmptyPage(Last)
               Module1.AddPicture(Block(Color.Red), Last + 1)
               ModuleInit.InitMain()
               MainForm.BvbRightMax.PerformClick()
               ' On the last page only CanM0 is shown, and the right-hand navigation buttons are
               ' hidden.
               Assert.Equal(Module1.MaxPage, Module1.Seite)
               Assert.True(MainForm.CanM0.Visible)
               Assert.False(MainForm.CanM1.Visible Or MainForm.BvbRight.Visible Or MainForm.BvbRightMax.Visible)
               Assert.True(MainForm.BvbLeft.Visible And MainForm.BvbLeftMin.Visible)
               ' Str puts a leading space before a positive number, so the status text must end
               ' with, for example, " 12" for page 12.
               Assert.EndsWith(Str(Module1.MaxPage), MainForm.StTSeit0.Text)
               Assert.Equal("", MainForm.StTSeit1.Text)
               Dim Shown As Bitmap = MainForm.CanM0.Image
               ' The centre of the picture's stored frame must show red on the left canvas's
               ' image.
               Assert.Equal(Color.Red.ToArgb(), Shown.GetPixel((ObjX0(Last, 0) + ObjX1(Last, 0)) \ 2, (ObjY0(Last, 0) + ObjY1(Last, 0)) \ 2).ToArgb())
               ' From a middle spread too.
               MainForm.BvbLeft.PerformClick()
               ' One step left from the last page lands two pages back.
               Assert.Equal(Module1.MaxPage - 2, Module1.Seite)
               MainForm.BvbRightMax.PerformClick()
               Assert.Equal(Module1.MaxPage, Module1.Seite)
               MainForm.BvbLeftMin.PerformClick()
               Assert.Equal(1, Module1.Seite)
               ' The front page is shown alone on the right canvas, with the left-hand buttons
               ' hidden.
               Assert.False(MainForm.CanM0.Visible Or MainForm.BvbLeft.Visible Or MainForm.BvbLeftMin.Visible)
               Assert.True(MainForm.CanM1.Visible And MainForm.BvbRightMax.Visible)
               Assert.Equal("", MainForm.StTSeit0.Text)
               Assert.EndsWith(" 1", MainForm.StTSeit1.Text)
               EmptyPage(Last)
           End Sub)
    End Sub

    <Fact>
    Public Sub EditButtonDoubleClickAndContextEditOpenTheEditorOnThatPage()
        ' The Finally clause closes the editor even when an assert fails, so it does not leak into
        ' later tests.
        Try
            Ui(Sub()
                   SpreadTwoThree(1)
                   ' With the right canvas selected, Edit opens page 3 and hides the main window.
                   MainForm.BvbEdit.PerformClick()
                   Assert.Equal(3, Module1.SelPage)
                   Assert.True(DlgEdit.Visible)
                   Assert.False(MainForm.Visible)
               End Sub)
            BackFromEditor()
            Ui(Sub()
                   ' A double-click on the left canvas opens its own page, page 2, whichever
                   ' canvas was selected before.
                   Raise(MainForm.CanM0, "OnDoubleClick", EventArgs.Empty)
                   Assert.Equal(2, Module1.SelPage)
                   Assert.True(DlgEdit.Visible)
               End Sub)
            BackFromEditor()
            Ui(Sub()
                   ' A right-button press selects page 3 before the context menu's Edit item is
                   ' used.
                   Raise(MainForm.CanM1, "OnMouseDown", Mouse(MouseButtons.Right, 5, 5))
                   Assert.Equal(3, Module1.SelPage)
                   MainForm.mnuHEdit.PerformClick()
                   Assert.True(DlgEdit.Visible)
                   Assert.Equal(3, Module1.SelPage)
               End Sub)
        Finally
            BackFromEditor()
        End Try
    End Sub

    ' A page with Teo sounds gets the Teo button; it opens the pop-up, whose bands play the sounds
    ' or show the bubbles. In a middle spread with the right page selected the button must follow
    ' the right page.
    <Fact>
    Public Sub TeoButtonOpensThePopUpWhoseBandsPlayOrShowBubbles()
        Ui(Sub()
               EmptyPage(1)
               EmptyPage(2)
               ' Page index 2 (page 3) gets a type 14 object with a ".wav" suffix and a type 15
               ' object. These two types are what make the Teo button appear.
               Module1.ObjIs(2, 0) = 14 : Module1.ObjDt(2, 0) = "1,1" : Module1.Suffix(2, 0) = ".wav"
               Module1.ObjIs(2, 1) = 15 : Module1.ObjDt(2, 1) = "0"
               ModuleInit.InitMain()
               MainForm.BvbRight.PerformClick()
               Assert.True(MainForm.BvbLaunchTeo.Visible)
               ' The button's right edge lines up with the right canvas's right edge.
               Assert.Equal(MainForm.CanM1.Left + MainForm.CanM1.Width, MainForm.BvbLaunchTeo.Left + MainForm.BvbLaunchTeo.Width)
               Assert.False(MainForm.PBoxTeoPopUp.Visible)
               MainForm.BvbLaunchTeo.PerformClick()
               Assert.True(MainForm.PBoxTeoPopUp.Visible)
               ' The pop-up opens to the left of the button, touching it, and must stay inside
               ' PanMain.
               Assert.Equal(MainForm.BvbLaunchTeo.Left, MainForm.PBoxTeoPopUp.Right)
               Assert.InRange(MainForm.PBoxTeoPopUp.Left, 0, MainForm.PanMain.Width)
               ' A press at y 60 closes the pop-up and sets DrawBulle to 2.
               Raise(MainForm.PBoxTeoPopUp, "OnMouseDown", Mouse(MouseButtons.Left, 10, 60))
               Assert.False(MainForm.PBoxTeoPopUp.Visible)
               Assert.Equal(2, Bubbles())
               MainForm.BvbLaunchTeo.PerformClick()
               ' A press at y 10 plays the sound from the file expected for slot 0 of page index
               ' 2, and resets DrawBulle to 0.
               Raise(MainForm.PBoxTeoPopUp, "OnMouseDown", Mouse(MouseButtons.Left, 10, 10))
               Assert.EndsWith("PMB200.wav", DlgMovie.MP.FileName)
               Assert.Equal(0, Bubbles())
               ' The left page has no Teo sounds: selecting it hides the button.
               Raise(MainForm.CanM0, "OnMouseDown", Mouse(MouseButtons.Right, 5, 5))
               Assert.False(MainForm.BvbLaunchTeo.Visible)
               EmptyPage(2)
           End Sub)
    End Sub

    <Fact>
    Public Sub CopyTakesTheSelectedPageAndPastesOntoAnother()
        Ui(Sub()
               SpreadTwoThree(1)
               MainForm.mnuCopy.PerformClick()
               ' Assert.Same checks that the preview holds the very same Image object as the
               ' copied canvas, not a copy of it.
               Assert.Same(MainForm.CanM1.Image, MainForm.CanPr.Image)
               MainForm.Selector(0)
               MainForm.mnuCopy.PerformClick()
               Assert.Same(MainForm.CanM0.Image, MainForm.CanPr.Image)
               MainForm.Selector(1)
               ' Pasting the red page onto page 3 creates object 1 in slot 0 with its picture
               ' file, and leaves the source page's object in place.
               MainForm.mnuPaste.PerformClick()
               Assert.Equal(1, Module1.ObjIs(2, 0))
               ' ItemsPath is stored with backslashes; they are turned into slashes before it is
               ' used as a file path here.
               Assert.True(File.Exists(Module1.ItemsPath.Replace("\", "/") & "PMB200.bmp"))
               Assert.Equal(1, Objects(1))
               ' Copying an empty page pastes no objects.
               EmptyPage(1)
               MainForm.Selector(0)
               MainForm.mnuCopy.PerformClick()
               MainForm.Selector(1)
               MainForm.mnuHPaste.PerformClick()
               ' Pasting an empty copy neither adds objects nor clears the red picture already on
               ' page 3.
               Assert.Equal(1, Objects(2))
               ' A Teo sound comes with its caption when the editor's page is another.
               Module1.SelPage = 3
               Module1.ObjIs(1, 0) = 14 : Module1.ObjDt(1, 0) = "1,1" : Module1.Suffix(1, 0) = ".wav"
               Module1.ObjIs(1, 1) = 15 : Module1.ObjDt(1, 1) = "0"
               ' Creates the sound, caption and picture files for slots 0 and 1 of page index 1,
               ' so the paste has files to copy.
               File.WriteAllText(Module1.ItemsPath.Replace("\", "/") & "PMB100.wav", "")
               File.WriteAllText(Module1.ItemsPath.Replace("\", "/") & "PMB101", "")
               Block(Color.Blue).Save(Module1.ItemsPath.Replace("\", "/") & "PMB100pict.bmp")
               MainForm.Selector(0)
               MainForm.mnuCopy.PerformClick()
               MainForm.Selector(1)
               MainForm.mnuHPaste.PerformClick()
               ' Page 3 now holds the red picture plus the sound and its caption. The sound's data
               ' was "1,1", with the caption in slot 1. The second field of slot 1's data must now
               ' point at the slot where the pasted caption landed.
               Assert.Equal(3, Objects(2))
               Assert.Equal(15, Module1.ObjIs(2, CInt(nthfield(Module1.ObjDt(2, 1), 2))))
           End Sub)
    End Sub

    <Fact>
    Public Sub CutClearAndUndo()
        Ui(Sub()
               SpreadTwoThree(0)
               ' The left page is selected, so the cut empties page 2.
               MainForm.mnuCut.PerformClick()
               Assert.Equal(0, Objects(1))
               MainForm.mnuUndo.PerformClick()
               ' Undo puts the picture back, suffix included.
               Assert.Equal(1, Module1.ObjIs(1, 0))
               Assert.Equal(".bmp", Module1.Suffix(1, 0))
               MainForm.Selector(1)
               ' The clipboard still holds the cut page after the undo, so the paste puts it on
               ' page 3.
               MainForm.mnuPaste.PerformClick()
               Assert.Equal(1, Objects(2))
               MainForm.mnuClear.PerformClick()
               Assert.Equal(0, Objects(2))
               MainForm.mnuHUndo.PerformClick()
               Assert.Equal(1, Objects(2))
               MainForm.mnuHClear.PerformClick()
               ' Cut of an empty page leaves it empty.
               MainForm.mnuHcut.PerformClick()
               Assert.Equal(0, Objects(2))
               Assert.Equal(1, Objects(1))
           End Sub)
    End Sub

    <Fact>
    Public Sub PasteOfAnEmptyClipboardAddsNothing()
        Ui(Sub()
               SpreadTwoThree(1)
               Clipboard.Clear()
               MainForm.mnuPaste.PerformClick()
               Assert.Equal(0, Objects(2))
           End Sub)
    End Sub

    <Fact>
    Public Sub ContextMenuEnablesWhatThePageAndClipboardAllow()
        Ui(Sub()
               SpreadTwoThree(1)
               Clipboard.Clear()
               Module1.UndoFlag = True
               ' Raising OnPopup runs the menu's enable logic. A set UndoFlag enables Undo and is
               ' consumed, and an empty page with an empty clipboard disables the other four
               ' items.
               Raise(MainForm.Contextmnu, "OnPopup", EventArgs.Empty)
               Assert.True(MainForm.mnuHUndo.Enabled)
               Assert.False(Module1.UndoFlag)
               Assert.False(MainForm.mnuHcut.Enabled Or MainForm.mnuHCopy.Enabled Or MainForm.mnuHClear.Enabled Or MainForm.mnuHPaste.Enabled)
               MainForm.Selector(0)
               ' Any clipboard content, even plain text, enables Paste. Undo stays off because the
               ' flag was consumed by the first popup.
               Clipboard.SetDataObject("Hello")
               Raise(MainForm.Contextmnu, "OnPopup", EventArgs.Empty)
               Assert.False(MainForm.mnuHUndo.Enabled)
               Assert.True(MainForm.mnuHcut.Enabled And MainForm.mnuHCopy.Enabled And MainForm.mnuHClear.Enabled And MainForm.mnuHPaste.Enabled)
           End Sub)
    End Sub

    ' Holding the button on a page starts the drag (Timer1 then calls DoDragDrop); dropping on the
    ' other page copies the objects there. The mouse is the X server's (XTest), as a user's.
    <Fact>
    Public Sub DraggingAPageOntoAnotherCopiesItsObjects()
        Dim From, Dest As Point
        Ui(Sub()
               SpreadTwoThree(1)
               ' Screen points are computed inside Ui. MouseDrag then runs outside it, so the
               ' window can process the real mouse events as they arrive.
               From = MainForm.CanM0.PointToScreen(New Point(3, 3))
               Dest = MainForm.CanM1.PointToScreen(New Point(40, 40))
           End Sub)
        MouseDrag(From, Dest)
        ' The drop completes through events, so the test polls for up to 10 time units until the
        ' copied object appears.
        WaitUntil(Function() Ui(Function() Module1.ObjIs(2, 0) = 1), 10)
        Ui(Sub()
               Assert.Equal(Module1.ObjX1(1, 0), Module1.ObjX1(2, 0))
               Assert.True(File.Exists(Module1.ItemsPath.Replace("\", "/") & "PMB200.bmp"))
               ' After the drop, DragSourcePage is back to 0.
               Assert.Equal(0, Module1.DragSourcePage)
               Dim Shown As Bitmap = MainForm.CanM1.Image
               Assert.Equal(Color.Red.ToArgb(), Shown.GetPixel((ObjX0(2, 0) + ObjX1(2, 0)) \ 2, (ObjY0(2, 0) + ObjY1(2, 0)) \ 2).ToArgb())
           End Sub)
    End Sub

    ' A picture file dropped from outside becomes a picture object.
    <Fact>
    Public Sub DroppedPictureFileBecomesAnObject()
        Dim Picture As String = Path.Combine(Home, "drop.png")
        Block(Color.Blue).Save(Picture, Imaging.ImageFormat.Png)
        Ui(Sub()
               SpreadTwoThree(1)
               Module1.MouseWasUp = False
               ' Sets both flags to the values the drop path expects before OnDragDrop is raised
               ' directly, without any mouse activity.
               Module1.DragSourcePage = 0
               Dim Data As New DataObject(DataFormats.FileDrop, New String() {Picture})
               Raise(MainForm.CanM1, "OnDragDrop", New DragEventArgs(Data, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
               Assert.Equal(1, Module1.ObjIs(2, 0))
               Dim Shown As Bitmap = MainForm.CanM1.Image
               Assert.Equal(Color.Blue.ToArgb(), Shown.GetPixel((ObjX0(2, 0) + ObjX1(2, 0)) \ 2, (ObjY0(2, 0) + ObjY1(2, 0)) \ 2).ToArgb())
           End Sub)
    End Sub

    <Fact>
    Public Sub AboutShowsItsDialogAndOkClosesIt()
        ' The About box is modal, so it is opened as a separate step.
        Dim Step_ = UiBegin(Sub() MainForm.mnuAbout.PerformClick())
        Try
            WaitUntil(Function() DlgAbout.Visible)
        Finally
            ' Ok is in the Finally clause, so the dialog closes and the step can end even if the
            ' wait times out.
            Ui(Sub() DlgAbout.Ok.PerformClick())
            UiEnd(Step_)
        End Try
        Ui(Sub()
               Assert.Equal(DialogResult.OK, DlgAbout.DialogResult)
               Assert.False(DlgAbout.Visible)
               Assert.True(MainForm.Enabled)
           End Sub)
    End Sub

    ' Each of the four languages re-captions the menus, the context menu and the editor's tools.
    <Fact>
    Public Sub PreferencesChangeTheLanguage()
        Dim Before As Integer = Ui(Function() Module1.Sprooch)
        ' Ends with the starting language, so later tests see the language they started with.
        For Each Lang As Integer In {0, 1, 2, 3, Before}
            ' Read outside Ui; it holds the language set by the previous pass.
            Dim Shown As Integer = Module1.Sprooch
            Dim Step_ = UiBegin(Sub() MainForm.mnuPrefs.PerformClick())
            Try
                WaitUntil(Function() DlgPrefs.Visible)
                Ui(Sub()
                       ' The radio button named after the current language must be preselected.
                       ' Find searches child controls too.
                       Assert.True(DirectCast(DlgPrefs.Controls.Find("RoBLang" & Shown, True)(0), RadioButton).Checked)
                       DirectCast(DlgPrefs.Controls.Find("RoBLang" & Lang, True)(0), RadioButton).Checked = True
                       DlgPrefs.OkButton.PerformClick()
                   End Sub)
            Finally
                Ui(Sub() DlgPrefs.Hide())
                UiEnd(Step_)
            End Try
            Ui(Sub()
                   Assert.False(DlgPrefs.Visible)
                   Assert.Equal(Lang, Module1.Sprooch)
                   ' nthfield is given Lang + 1 because languages are numbered from 0 and the
                   ' fields inside a LangRef entry are counted from 1.
                   Assert.Equal(nthfield(LangRef(188), Lang + 1), MainForm.mnuFile.Text)
                   Assert.Equal(nthfield(LangRef(12), Lang + 1), MainForm.mnuUndo.Text)
                   Assert.Equal(nthfield(LangRef(111), Lang + 1), MainForm.Contextmnu.MenuItems(2).Text)
                   Assert.Equal(nthfield(LangRef(156), Lang + 1), DlgEdit.ToolBar1.Buttons(0).ToolTipText)
               End Sub)
        Next
        ' Confirms that two languages really have different captions for this entry, so the loop
        ' cannot pass on identical text.
        Ui(Sub() Assert.NotEqual(nthfield(LangRef(188), 1), nthfield(LangRef(188), 3)))
    End Sub

    <Fact>
    Public Sub AlbumSlotNineEndsThePressLikeTheOthers()
        Ui(Sub()
               Module1.MouseWasUp = False
               ' Releasing the mouse on album slot 9 must set MouseWasUp.
               Raise(DlgAlbum.CanA9, "OnMouseUp", Mouse(MouseButtons.Left, 3, 3))
               Assert.True(Module1.MouseWasUp)
           End Sub)
    End Sub
End Class
