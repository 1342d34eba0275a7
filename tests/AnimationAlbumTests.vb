Imports System.IO
Imports System.Reflection

' The animation view (View > Animation, FrmAnimation) and the album (Work > Album, FrmAlbum).
Public Class AnimationAlbumTests
    ''' <summary>
    ''' Items is the folder where the tests look for the book's working files: Background, Cover,
    ''' BackPaper, Animtext and the PMB media and page pictures.
    ''' </summary>
    Private Shared ReadOnly Docs As String = Path.Combine(Home, "MiniBook files")
    Private Shared ReadOnly Items As String = Path.Combine(Docs, "MBtemp")

    ' Raises a control's event as the user's action does (OnMouseDown, OnDragDrop, ...).
    Private Shared Sub Raise(ByVal Ctl As Control, ByVal EventName As String, ByVal Args As EventArgs)
        ' GetMethod with NonPublic and Instance also finds protected methods inherited from base
        ' classes. So "MouseDown" reaches Control.OnMouseDown, which runs every handler the form
        ' attached. A name with no On method makes GetMethod return Nothing, and Invoke then
        ' throws.
        Ctl.GetType().GetMethod("On" & EventName, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Ctl, New Object() {Args})
    End Sub

    Private Shared Function Mouse(ByVal X As Integer, ByVal Y As Integer) As MouseEventArgs
        ' A single left-button click at X, Y with no wheel movement.
        Return New MouseEventArgs(MouseButtons.Left, 1, X, Y, 0)
    End Function

    ' The end of a drag: the page picture dropped on a canvas.
    Private Shared Sub Drop(ByVal Target As Control, ByVal Picture As Image)
        ' The picture is stored under DataFormats.Bitmap, so a DragDrop handler that asks for that
        ' format gets it back; key state and drop point are all zero and Copy is both allowed and
        ' chosen.
        Raise(Target, "DragDrop", New DragEventArgs(New DataObject(DataFormats.Bitmap, Picture), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
    End Sub

    ' Answers the file dialog the step opened (Mono's own dialog form) with a full file name.
    Private Shared Sub AnswerFileDialog(ByVal FileName As String)
        Dim Dlg As Form = Nothing
        ' Polls until a matching dialog shows, because the step that opens it has not returned
        ' yet.
        WaitUntil(Function() Ui(Function()
                                    For Each F As Form In Application.OpenForms
                                        ' A match must be visible, have an AcceptButton and be
                                        ' defined in the same assembly as Form, which skips the
                                        ' program's own windows. With several matches, the last
                                        ' one in OpenForms is kept.
                                        If F.Visible AndAlso F.AcceptButton IsNot Nothing AndAlso F.GetType().Assembly Is GetType(Form).Assembly Then Dlg = F
                                    Next
                                    Return Dlg IsNot Nothing
                                End Function))
        Ui(Sub()
               For Each C As Control In Dlg.Controls
                   ' Only editable (DropDown) combo boxes take the name; the dialog's other combo
                   ' boxes are left alone.
                   If TypeOf C Is ComboBox AndAlso CType(C, ComboBox).DropDownStyle = ComboBoxStyle.DropDown Then C.Text = FileName
               Next
               CType(Dlg.AcceptButton, Button).PerformClick()
           End Sub)
    End Sub

    Private Shared Sub SolidPicture(ByVal FileName As String, ByVal Colour As Color, ByVal Size As Integer)
        Using B As New Bitmap(Size, Size)
            ' One colour fills the whole square, so any single pixel read later shows which
            ' picture was used; the file is written as BMP whatever its extension.
            Graphics.FromImage(B).Clear(Colour)
            B.Save(FileName, Imaging.ImageFormat.Bmp)
        End Using
    End Sub

    ' A PCM WAV of Ms milliseconds (8 kHz, 8 bit, mono).
    Private Shared Sub Wav(ByVal FileName As String, ByVal Ms As Integer)
        ' At 8000 bytes a second (8 kHz, 8 bit, mono), each millisecond is 8 bytes: 200 ms gives
        ' 1600 data bytes and a RIFF size of 1636. The data bytes are left at zero.
        Dim Data As Integer = 8 * Ms
        Using W As New BinaryWriter(File.Create(FileName))
            W.Write("RIFF".ToCharArray()) : W.Write(36 + Data) : W.Write("WAVEfmt ".ToCharArray())
            W.Write(16) : W.Write(CShort(1)) : W.Write(CShort(1)) : W.Write(8000) : W.Write(8000)
            W.Write(CShort(1)) : W.Write(CShort(8)) : W.Write("data".ToCharArray()) : W.Write(Data)
            W.Write(New Byte(Data - 1) {})
        End Using
    End Sub

    Private Shared Function Pixel(ByVal FileName As String, ByVal X As Integer, ByVal Y As Integer) As Integer
        ' The Bitmap is disposed before returning, which releases the file so later steps can
        ' rewrite it.
        Using B As New Bitmap(FileName)
            Return B.GetPixel(X, Y).ToArgb()
        End Using
    End Function

    ' A blank book, its pages drawn, and the animation view opened from the main window's menu.
    Private Shared Sub OpenAnimation()
        Ui(Sub()
               ' A view left open by an earlier test is closed first, so the menu click below
               ' opens it anew.
               If DlgAnimation.Visible Then DlgAnimation.ButtonOk.PerformClick()
               ' Clears the headers, footers and all 100 object slots of pages 0 to 23, setting
               ' ObjIs to 0 as the tests do to empty a slot; the album pages from 24 up are left
               ' as they are.
               For P As Integer = 0 To 23
                   Header(P) = "" : Footer(P) = ""
                   For O As Integer = 0 To 99
                       ObjIs(P, O) = 0 : ObjDt(P, O) = ""
                   Next
               Next
               For P As Integer = 0 To MaxPage - 1
                   Draw2Pict(P)
               Next
               ' Removes cover text left by CoverTextIsSavedToAnimtext, so each view starts
               ' without it.
               DeletePath(ItemsPath & "Animtext")
               MainForm.MenuItem3.PerformClick()
           End Sub)
    End Sub

    Private Shared Sub ClickBook(ByVal X As Integer, ByVal Y As Integer)
        ' The tests treat a click near the right edge (DeckelWidth - 20) as forward and a click at
        ' x = 20 as back.
        Ui(Sub() Raise(DlgAnimation.Deckel, "MouseDown", Mouse(X, Y)))
    End Sub

    <Fact>
    Public Sub AnimationOpensClosedWithItsCoverAndOkGoesBack()
        OpenAnimation()
        Ui(Sub()
               Assert.True(DlgAnimation.Visible)
               Assert.False(MainForm.Visible)
               ' WhichWindow is 4 while this view is up and 0 again once OK returns to the main
               ' window.
               Assert.Equal(4, WhichWindow)
               Assert.True(ClosedLeft)
               Assert.Equal(1, DlgAnimation.AnimSeite)
               ' Left half black, right half the cover.
               Assert.Equal(Color.Black.ToArgb(), AnimBack.GetPixel(10, DeckelHeight \ 2).ToArgb())
               ' The Cover picture's pixel (20, 20) turns up at (DeckelWidth \ 2 + 20, 20), so the
               ' closed cover is drawn starting at the middle of the view.
               Assert.Equal(Cover.GetPixel(20, 20).ToArgb(), AnimBack.GetPixel(DeckelWidth \ 2 + 20, 20).ToArgb())
           End Sub)
        For Each Name As String In {"Background", "Cover", "BackPaper"}
            Assert.True(File.Exists(Path.Combine(Items, Name)), Name)
        Next
        Using B As New Bitmap(Path.Combine(Items, "Cover"))
            ' The Cover file is one closed cover: half the view's width and its full height.
            Assert.Equal(New Size(DeckelWidth \ 2, DeckelHeight), B.Size)
        End Using
        Ui(Sub() DlgAnimation.ButtonOk.PerformClick())
        Ui(Sub()
               Assert.False(DlgAnimation.Visible)
               Assert.True(MainForm.Visible)
               Assert.Equal(0, WhichWindow)
           End Sub)
    End Sub

    <Fact>
    Public Sub ClicksOnTheBookPageForwardAndBackShowingThePages()
        OpenAnimation()
        Ui(Sub()
               ' Pages 1 and 2 get pictures of their own colour.
               SolidPicture(ItemsPath & "ThumB1.bmp", Color.Red, 40)
               SolidPicture(ItemsPath & "ThumB2.bmp", Color.Blue, 40)
           End Sub)
        ' Traced below: the first forward click only opens the book (AnimSeite stays 1, ClosedLeft
        ' False), then it goes to 2 and 4; back clicks go to 2, then after two more the book is
        ' closed at 1.
        Dim RightX As Integer = DeckelWidth - 20
        ClickBook(RightX, 100)
        Ui(Sub()
               Assert.False(ClosedLeft)
               Assert.Equal(1, DlgAnimation.AnimSeite)
           End Sub)
        ClickBook(RightX, 100)
        Ui(Sub()
               Assert.Equal(2, DlgAnimation.AnimSeite)
               Assert.Equal(Color.Red.ToArgb(), AnimBack.GetPixel(26, 26).ToArgb())
               ' At AnimSeite 2, ThumB1 fills the left page, which starts at x = 16, and ThumB2
               ' fills the right page, which starts at 16 + PabeierWidth.
               Assert.Equal(Color.Blue.ToArgb(), AnimBack.GetPixel(16 + PabeierWidth + 10, 26).ToArgb())
           End Sub)
        ClickBook(RightX, 100)
        Ui(Sub()
               Assert.Equal(4, DlgAnimation.AnimSeite)
               Assert.NotEqual(Color.Red.ToArgb(), AnimBack.GetPixel(26, 26).ToArgb())
           End Sub)
        ClickBook(20, 100)
        Ui(Sub()
               Assert.Equal(2, DlgAnimation.AnimSeite)
               Assert.Equal(Color.Red.ToArgb(), AnimBack.GetPixel(26, 26).ToArgb())
           End Sub)
        ClickBook(20, 100)
        ClickBook(20, 100)
        Ui(Sub()
               Assert.Equal(1, DlgAnimation.AnimSeite)
               Assert.True(ClosedLeft)
               ' Pages 1 and 2, whose ThumB pictures this test replaced, are drawn again before
               ' the view closes.
               Draw2Pict(1) : Draw2Pict(2)
               DlgAnimation.ButtonOk.PerformClick()
           End Sub)
    End Sub

    ' Page 0 (the right page once the book is open) holds a sound, a movie, a Teo sound and a link.
    Private Shared Sub ObjectsOnPageZero()
        Ui(Sub()
               ' The slot rectangles are page coordinates; the clicks below add PageX and 16 to
               ' reach them, e.g. (PageX + 30, 46) falls in slot 5's square from 10 to 60.
               ObjIs(0, 5) = 10 : Suffix(0, 5) = ".wav"
               ObjX0(0, 5) = 10 : ObjY0(0, 5) = 10 : ObjX1(0, 5) = 60 : ObjY1(0, 5) = 60
               ObjIs(0, 6) = 3 : Suffix(0, 6) = ".avi" : ObjDt(0, 6) = "0,0,0,0,0,120,90"
               ObjX0(0, 6) = 100 : ObjY0(0, 6) = 10 : ObjX1(0, 6) = 150 : ObjY1(0, 6) = 60
               ' The first ObjDt field matches the order the launcher check expects: object 10
               ' ("1,11") plays before object 7 ("2,8").
               ObjIs(0, 7) = 14 : Suffix(0, 7) = ".wav" : ObjDt(0, 7) = "2,8"
               ObjX0(0, 7) = 10 : ObjY0(0, 7) = 100 : ObjX1(0, 7) = 60 : ObjY1(0, 7) = 150
               ObjIs(0, 8) = 15 : ObjDt(0, 8) = "0"
               ' Type 11 with a name that exists nowhere; the click on it must neither open
               ' anything nor turn the page.
               ObjIs(0, 9) = 11 : ObjDt(0, 9) = "no such file"
               ObjX0(0, 9) = 100 : ObjY0(0, 9) = 100 : ObjX1(0, 9) = 150 : ObjY1(0, 9) = 150
               ObjIs(0, 10) = 14 : Suffix(0, 10) = ".wav" : ObjDt(0, 10) = "1,11"
               ObjX0(0, 10) = 200 : ObjY0(0, 10) = 100 : ObjX1(0, 10) = 250 : ObjY1(0, 10) = 150
               ObjIs(0, 11) = 15 : ObjDt(0, 11) = "0"
           End Sub)
        ' Media files are named PMB plus page * 100 + object: page 0 object 5 gives PMB5, and
        ' later page 3 object 4 gives PMB304 and page 26 object 0 gives PMB2600.
        Wav(Path.Combine(Items, "PMB5.wav"), 200)
        Wav(Path.Combine(Items, "PMB7.wav"), 100)
        Wav(Path.Combine(Items, "PMB10.wav"), 100)
        File.WriteAllBytes(Path.Combine(Items, "PMB6.avi"), New Byte(99) {})
    End Sub

    <Fact>
    Public Sub ClicksOnObjectsInTheOpenBookPlayThem()
        OpenAnimation()
        ObjectsOnPageZero()
        Dim PageX As Integer = 16 + PabeierWidth
        ClickBook(DeckelWidth - 20, 100)
        ' The sound.
        Ui(Sub() DlgMovie.SndIsOver = False)
        ClickBook(PageX + 30, 16 + 30)
        Ui(Sub()
               Assert.EndsWith("PMB5.wav", DlgMovie.MP.FileName)
               ' A Teo sound further on the page does not turn the page after the click.
               Assert.Equal(1, DlgAnimation.AnimSeite)
           End Sub)
        WaitUntil(Function() Ui(Function() DlgMovie.SndIsOver))
        ' The movie, at its own size (ObjDt fields 6 and 7) in the middle of the view.
        ClickBook(PageX + 120, 16 + 30)
        Ui(Sub()
               Assert.EndsWith("PMB6.avi", DlgMovie.MP.FileName)
               Assert.True(DlgMovie.Visible)
               Assert.Equal(New Size(120, 90), DlgMovie.MP.Size)
           End Sub)
        ' The movie window must hide itself before the next click, or it would still hold the
        ' player.
        WaitUntil(Function() Ui(Function() Not DlgMovie.Visible))
        ' The Teo sound.
        Ui(Sub() DlgMovie.SndIsOver = False)
        ClickBook(PageX + 30, 16 + 120)
        Ui(Sub() Assert.EndsWith("PMB7.wav", DlgMovie.MP.FileName))
        WaitUntil(Function() Ui(Function() DlgMovie.SndIsOver))
        ' A link to a file that is not there opens nothing, and the click does not turn the page.
        ClickBook(PageX + 120, 16 + 120)
        Ui(Sub()
               Assert.Equal(1, DlgAnimation.AnimSeite)
               Assert.False(ClosedLeft)
           End Sub)
        ' The Teo launcher over the page, its menu, and its top band: all Teo sounds in their order.
        Dim Played As New List(Of String)
        Ui(Sub()
               ' Pointing anywhere over the open right page is what brings up the launcher.
               Raise(DlgAnimation.Deckel, "MouseMove", Mouse(PageX + 100, 200))
               Assert.True(DlgAnimation.CanLaunchTeo.Visible)
               Raise(DlgAnimation.CanLaunchTeo, "MouseEnter", EventArgs.Empty)
               Assert.True(DlgAnimation.CanCtxt.Visible)
               ' Each finished file name is recorded, so the order of the two Teo sounds can be
               ' checked afterwards.
               AddHandler DlgMovie.MP.EndOfStream, Sub(s, e) Played.Add(Path.GetFileName(DlgMovie.MP.FileName))
               Raise(DlgAnimation.CanCtxt, "MouseDown", Mouse(10, 10))
               Assert.False(DlgAnimation.CanCtxt.Visible)
           End Sub)
        Assert.Equal({"PMB10.wav", "PMB7.wav"}, Played.ToArray())
        Ui(Sub()
               ' Empties slots 5 to 11 so later tests find page 0 blank.
               For O As Integer = 5 To 11
                   ObjIs(0, O) = 0 : ObjDt(0, O) = ""
               Next
               DlgAnimation.ButtonOk.PerformClick()
           End Sub)
    End Sub
    ' A tile of the cover or paper palette, or its load tile (2, 2) answered with a picture file.
    Private Shared Sub PickTile(ByVal Palette As PictureBox, ByVal X As Integer, ByVal Y As Integer, Optional ByVal Picture As String = Nothing)
        ' Tiles are 68 pixels apart behind a 4-pixel margin, and the press lands 30 pixels inside
        ' one: tile (2, 2) is pressed at (170, 170). The dialog is answered between UiBegin and
        ' UiEnd; a tile that opens no dialog is given no Picture.
        Dim Stepped = UiBegin(Sub() Raise(Palette, "MouseDown", Mouse(4 + 68 * X + 30, 4 + 68 * Y + 30)))
        If Picture IsNot Nothing Then AnswerFileDialog(Picture)
        UiEnd(Stepped)
    End Sub

    <Fact>
    Public Sub CoverMotifAndPaperRewriteTheCoverAndBackPaperFiles()
        OpenAnimation()
        Dim Red As String = Path.Combine(Home, "red.bmp"), Blue As String = Path.Combine(Home, "blue.bmp")
        SolidPicture(Red, Color.Red, 64)
        SolidPicture(Blue, Color.Blue, 100)
        Dim CoverFile As String = Path.Combine(Items, "Cover"), PaperFile As String = Path.Combine(Items, "BackPaper")
        Ui(Sub()
               Raise(DlgAnimation.CanCov, "Click", EventArgs.Empty)
               Assert.True(DlgAnimation.CanCover.Visible)
           End Sub)
        PickTile(DlgAnimation.CanCover, 2, 2, Red)
        ' The 64-pixel red picture still colours (100, 100) of the Cover file, so the cover is
        ' made larger than the loaded picture.
        Assert.Equal(Color.Red.ToArgb(), Pixel(CoverFile, 100, 100))
        Ui(Sub()
               Assert.False(DlgAnimation.CanCover.Visible)
               Assert.True(ClosedLeft)
               ' The cover keeps the book closed and is redrawn at once on the right half of the
               ' view.
               Assert.Equal(Color.Red.ToArgb(), AnimBack.GetPixel(DeckelWidth \ 2 + 100, 100).ToArgb())
               Raise(DlgAnimation.CanCov, "Click", EventArgs.Empty)
           End Sub)
        PickTile(DlgAnimation.CanCover, 0, 0)
        ' Tile (0, 0) of the cover palette brings back a white cover.
        Assert.Equal(Color.White.ToArgb(), Pixel(CoverFile, 100, 100))
        ' The paper: a loaded picture is scaled to 64 x 64 and tiled; the book opens on it.
        Ui(Sub()
               Raise(DlgAnimation.CanPap, "Click", EventArgs.Empty)
               Assert.True(DlgAnimation.CanPaper.Visible)
           End Sub)
        PickTile(DlgAnimation.CanPaper, 2, 2, Blue)
        Assert.Equal(Color.Blue.ToArgb(), Pixel(PaperFile, 100, 100))
        Ui(Sub()
               ' Choosing a paper opens the book at page 1, so the new paper is on show.
               Assert.False(ClosedLeft)
               Assert.Equal(1, DlgAnimation.AnimSeite)
               Raise(DlgAnimation.CanPap, "Click", EventArgs.Empty)
           End Sub)
        PickTile(DlgAnimation.CanPaper, 1, 0)
        ' On the paper palette the white tile is (1, 0).
        Assert.Equal(Color.White.ToArgb(), Pixel(PaperFile, 100, 100))
        Ui(Sub() DlgAnimation.ButtonOk.PerformClick())
    End Sub

    <Fact>
    Public Sub CoverTextIsSavedToAnimtext()
        OpenAnimation()
        Ui(Sub()
               Raise(DlgAnimation.CanText, "Click", EventArgs.Empty)
               Assert.True(DlgAnimation.WstAnim.Visible)
               Assert.True(DlgTextPalette.Visible)
               ' TextIsEdited is 1 while the cover text is open and 0 once BvbOk has saved it.
               Assert.Equal(1, TextIsEdited)
               DlgAnimation.WstAnim.Text = "Cover words"
           End Sub)
        Ui(Sub() DlgAnimation.BvbOk.PerformClick())
        Ui(Sub()
               Assert.Equal(0, TextIsEdited)
               Dim Saved As New RichTextBox
               Saved.LoadFile(ItemsPath & "Animtext")
               ' Animtext is read as a rich-text file; the trailing line end the box adds is
               ' trimmed away.
               Assert.Equal("Cover words", Saved.Text.TrimEnd())
               ' Resets what the editor left behind so the next test starts with no text edit
               ' going on.
               TextIsEdited = 0
               DlgTextPalette.Hide()
               DeletePath(ItemsPath & "Animtext")
               DlgAnimation.ButtonOk.PerformClick()
           End Sub)
    End Sub

    <Fact>
    Public Sub ExportWritesAnMbaFileWithPagesCoverAndMedia()
        OpenAnimation()
        Ui(Sub()
               ' One sound on page 3 object 4, which the export is expected to pack as PMB304.mp3.
               ObjIs(3, 4) = 10 : Suffix(3, 4) = ".wav"
           End Sub)
        Wav(Path.Combine(Items, "PMB304.wav"), 50)
        Dim Target As String = Path.Combine(Home, "Export test")
        Directory.CreateDirectory(Target)
        ' The CanLoad press opens the save dialog and blocks until it is answered; the name given
        ' chooses the MBA file.
        Dim Stepped = UiBegin(Sub() Raise(DlgAnimation.CanLoad, "Click", EventArgs.Empty))
        AnswerFileDialog(Path.Combine(Target, "Book.MBA"))
        UiEnd(Stepped)
        Ui(Sub()
               ObjIs(3, 4) = 0
               Assert.False(DlgWait.Visible)
               Assert.Equal(100, DlgWait.ProgressBar1.Value)
               DlgAnimation.ButtonOk.PerformClick()
           End Sub)
        ' Header: two length bytes and the name; then per file a name length byte, the name,
        ' "Type", "Crat", four zero bytes, a big-endian length and the content.
        Dim Bytes As Byte() = File.ReadAllBytes(Path.Combine(Target, "Book.MBA"))
        ' Code page 28591 is ISO-8859-1, which maps each byte to one character, so lengths in
        ' bytes and characters agree.
        Dim Latin1 As Text.Encoding = Text.Encoding.GetEncoding(28591)
        ' The header length is two big-endian bytes: bytes 0 and 26 would give 26, and the first
        ' entry then starts at offset 28.
        Dim Pos As Integer = 2 + Bytes(0) * 256 + Bytes(1)
        Assert.Equal("MiniBook Mac Animation v03", Latin1.GetString(Bytes, 2, Pos - 2))
        Dim Packed As New Dictionary(Of String, Byte())
        Do While Pos < Bytes.Length
            Dim Name As String = Latin1.GetString(Bytes, Pos + 1, Bytes(Pos))
            Pos += 1 + Bytes(Pos)
            Assert.Equal("TypeCrat", Latin1.GetString(Bytes, Pos, 8))
            ' After "TypeCrat", offsets 8 to 11 are the four zero bytes and 12 to 15 the length;
            ' only offsets 13 to 15 go into the sum, so bytes 0, 0, 1, 2 give 258.
            Dim Length As Integer = (CInt(Bytes(Pos + 13)) << 16) + (CInt(Bytes(Pos + 14)) << 8) + Bytes(Pos + 15)
            Pos += 16
            Packed(Name) = Bytes.Skip(Pos).Take(Length).ToArray()
            Pos += Length
        Loop
        Dim Exported As String = Path.Combine(Docs, "Export data")
        For Each Name As String In Directory.GetFiles(Exported).Select(Function(F) Path.GetFileName(F))
            ' Every file left in "Export data" must match the packed entry of the same name byte
            ' for byte.
            Assert.Equal(File.ReadAllBytes(Path.Combine(Exported, Name)), Packed(Name))
        Next
        For Each Name As String In {"Page0.jpg", "Page11.jpg", "Background.jpg", "Cover.jpg", "BackPaper.jpg", "PMB304.mp3", "MB Data", "MBanimData"}
            Assert.True(Packed.ContainsKey(Name), Name)
        Next
        ' Six of the names checked above are not pages, so the count leaves MaxPage entries for
        ' the page pictures Page0, Page11 and the others.
        Assert.Equal(MaxPage + 6, Packed.Count)
        ' Both line ends are accepted; the seventh non-empty line of MBanimData must read 12.
        Assert.Equal("12", Latin1.GetString(Packed("MBanimData")).Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)(6).Trim())
    End Sub
    Private Shared ReadOnly Album As String = Path.Combine(Docs, "MBAlbum")

    ' A page drag as the user makes it: the press starts the 400 ms drag timer, whose tick starts
    ' the system drag; here the drop is raised on the target directly.
    Private Shared Sub Drag(ByVal Source As PictureBox, ByVal DragTimer As Timer, ByVal Target As Control)
        Ui(Sub()
               Raise(Source, "MouseDown", Mouse(20, 20))
               ' Turning the timer off before it ticks keeps the real system drag from starting,
               ' which would wait for the mouse.
               DragTimer.Enabled = False
               Drop(Target, Source.Image)
           End Sub)
    End Sub

    ' Main page 1 (index 0) holds a red picture and a header; the Default album is shown.
    Private Shared Sub PictureOnPageOneAndAlbumOpen()
        Ui(Sub()
               ' Switching back to Default when another album was left selected; the switch itself
               ' saves and reads albums, as the last test shows.
               If Not LastAlbum = "Default" Then DlgAlbum.FNames.SelectedIndex = DlgAlbum.FNames.Items.IndexOf("Default")
               DlgAlbum.CkBNoCopy.Checked = False
               For P As Integer = 0 To 47
                   ' Clears only main page 0 and album pages 24 to 47, leaving main pages 1 to 23
                   ' as they are.
                   If P = 0 Or P > 23 Then
                       Header(P) = "" : Footer(P) = ""
                       For O As Integer = 0 To 99
                           ObjIs(P, O) = 0 : ObjDt(P, O) = ""
                       Next
                   End If
               Next
               SolidPicture(ItemsPath & "PMB3.bmp", Color.Red, 50)
               ' Object 3 of page 0 is a picture filling 0 to 100; its file PMB3.bmp follows the
               ' page * 100 + object naming.
               ObjIs(0, 3) = 1 : Suffix(0, 3) = ".bmp"
               ObjX0(0, 3) = 0 : ObjY0(0, 3) = 0 : ObjX1(0, 3) = 100 : ObjY1(0, 3) = 100
               Header(0) = "Head"
               Draw2Pict(0)
               ModuleInit.InitMain()
               MainForm.MainAffichePages()
               MainForm.mnuAlbum.PerformClick()
           End Sub)
    End Sub

    <Fact>
    Public Sub AlbumShowsPages24To47AndScrolls()
        PictureOnPageOneAndAlbumOpen()
        SolidPicture(Path.Combine(Album, "Default", "ThumB37.bmp"), Color.Red, 40)
        Ui(Sub()
               Assert.True(DlgAlbum.Visible)
               Assert.Equal("Default", DlgAlbum.FNames.Text)
               ' The blank album pages have no header or footer (no "#ERROR 448#" from the first save).
               Assert.True(Enumerable.Range(24, 24).All(Function(P) Header(P) = "" And Footer(P) = ""))
               ' The 12 slots show album pages 1 to 12 at scroll 0 and 13 to 24 at scroll 1. Slot
               ' 1 at scroll 1 is album page 14, index 24 + 13 = 37, which is why CanA1 turns red
               ' there.
               Assert.EndsWith(" 1", DlgAlbum.StTPage0.Text)
               DlgAlbum.ScB.Value = 1
               Assert.EndsWith(" 13", DlgAlbum.StTPage0.Text)
               Assert.EndsWith(" 24", DlgAlbum.StTPage11.Text)
               Assert.Equal(Color.Red.ToArgb(), CType(DlgAlbum.CanA1.Image, Bitmap).GetPixel(5, 5).ToArgb())
               DlgAlbum.ScB.Value = 0
               Assert.NotEqual(Color.Red.ToArgb(), CType(DlgAlbum.CanA1.Image, Bitmap).GetPixel(5, 5).ToArgb())
               ' Draws page 37 again after the red ThumB37 written for this test.
               Draw2Pict(37)
           End Sub)
    End Sub

    <Fact>
    Public Sub APageIsStoredInTheAlbumAndRetrieved()
        PictureOnPageOneAndAlbumOpen()
        ' Store: main page 1 dragged onto album slot 3 (album page index 26).
        Drag(MainForm.CanM1, MainForm.Timer1, DlgAlbum.CanA2)
        Ui(Sub()
               ' The page lands at slot 3: 24 + 2 = 26. The picture moves from object 3 to object
               ' 0, so its album file is PMB2600.bmp.
               Assert.Equal(1, ObjIs(26, 0))
               Assert.Equal("Head", Header(26))
               Assert.True(File.Exists(Path.Combine(Album, "Default", "PMB2600.bmp")))
               Assert.Equal(Color.Red.ToArgb(), CType(DlgAlbum.CanA2.Image, Bitmap).GetPixel(5, 5).ToArgb())
               ' Main page 1 emptied, then the album page dragged back onto it.
               ObjIs(0, 3) = 0 : Header(0) = "" : Draw2Pict(0) : MainForm.MainAffichePages()
           End Sub)
        ' This drag is made with the mouse itself between screen points, and the wait below lets
        ' the drop arrive.
        MouseDrag(Ui(Function() DlgAlbum.CanA2.PointToScreen(New Point(20, 20))), Ui(Function() MainForm.CanM1.PointToScreen(New Point(40, 40))))
        WaitUntil(Function() Ui(Function() ObjIs(0, 0) = 1), 10)
        Ui(Sub()
               Assert.Equal(1, ObjIs(0, 0))
               Assert.Equal("Head", Header(0))
               Assert.True(File.Exists(ItemsPath & "PMB0.bmp"))
               ' The picture covered 0 to 100 of the page, so a pixel a quarter of the way into
               ' the small view is red.
               Assert.Equal(Color.Red.ToArgb(), CType(MainForm.CanM1.Image, Bitmap).GetPixel(MainForm.CanM1.Width \ 4, MainForm.CanM1.Height \ 4).ToArgb())
               ' With "no copy" ticked, header and footer stay behind.
               ObjIs(0, 0) = 0 : Header(0) = ""
               DlgAlbum.CkBNoCopy.Checked = True
           End Sub)
        ' With no copy ticked, the page's objects arrive but its header does not.
        Drag(DlgAlbum.CanA2, DlgAlbum.Timer1, MainForm.CanM1)
        Ui(Sub()
               Assert.Equal(1, ObjIs(0, 0))
               Assert.Equal("", Header(0))
               ' A plain click on a slot (press and release) drops nothing.
               ObjIs(0, 0) = 0
               Raise(DlgAlbum.CanA2, "MouseDown", Mouse(20, 20))
               Raise(DlgAlbum.CanA2, "MouseUp", Mouse(20, 20))
               ' Press and release come before any tick, and the timer is stopped anyway; the
               ' forced drop must then add nothing, so the release has cleared the pending drag.
               DlgAlbum.Timer1.Enabled = False
               Drop(MainForm.CanM1, DlgAlbum.CanA2.Image)
               Assert.Equal(0, ObjIs(0, 0))
               DlgAlbum.CkBNoCopy.Checked = False
           End Sub)
    End Sub

    <Fact>
    Public Sub AlbumsSwitchAndAreSavedAndReadAgain()
        PictureOnPageOneAndAlbumOpen()
        ' A second album, as File > Import leaves one: the album data and its page pictures.
        Dim Second As String = Path.Combine(Album, "Second")
        Directory.CreateDirectory(Second)
        ' The copy is made before the drag below, so Second lacks the page stored at slot 5.
        For Each F As String In Directory.GetFiles(Path.Combine(Album, "Default"))
            File.Copy(F, Path.Combine(Second, Path.GetFileName(F)), True)
        Next
        ' Slot 5 is album page index 24 + 5 = 29.
        Drag(MainForm.CanM1, MainForm.Timer1, DlgAlbum.CanA5)
        Ui(Sub()
               Assert.Equal(1, ObjIs(29, 0))
               ' Opening the album again lists one name for each album folder, Second included.
               MainForm.mnuAlbum.PerformClick()
               Assert.Equal({"Default", "Second"}, DlgAlbum.FNames.Items.Cast(Of String).OrderBy(Function(N) N).ToArray())
               ' Switching saves the album left and reads the one chosen.
               DlgAlbum.FNames.SelectedIndex = DlgAlbum.FNames.Items.IndexOf("Second")
               Assert.Equal("Second", LastAlbum)
               Assert.Equal(0, ObjIs(29, 0))
               Assert.NotEqual(Color.Red.ToArgb(), CType(DlgAlbum.CanA5.Image, Bitmap).GetPixel(5, 5).ToArgb())
               DlgAlbum.FNames.SelectedIndex = DlgAlbum.FNames.Items.IndexOf("Default")
               Assert.Equal("Default", LastAlbum)
               Assert.Equal(1, ObjIs(29, 0))
               Assert.Equal("Head", Header(29))
               Assert.Equal(Color.Red.ToArgb(), CType(DlgAlbum.CanA5.Image, Bitmap).GetPixel(5, 5).ToArgb())
               ' The album left was written to its folder; reopened from the menu, the album shows it again.
               Assert.Contains("""Head""", File.ReadAllText(Path.Combine(Album, "Default", "PMB0001")))
               MainForm.mnuAlbum.PerformClick()
               Assert.Equal(1, ObjIs(29, 0))
               Assert.Equal(Color.Red.ToArgb(), CType(DlgAlbum.CanA5.Image, Bitmap).GetPixel(5, 5).ToArgb())
           End Sub)
    End Sub
End Class
