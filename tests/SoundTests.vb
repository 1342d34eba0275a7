Imports System.IO
Imports System.Reflection

' Sounds, movies and Teo sound pictures: recording through winmm's mciSendString (stand-in),
' loading a WAV, playing through the media player (stand-in), Teo tiles and picture libraries,
' and Save's WAV to MP3 conversion with lame.
Public Class SoundTests
    ''' <summary>
    ''' Calls ProgramHost.Start before building the path, so every use of the item folder (ItemFile
    ''' and the file listing in the Save test) has the program started first.
    ''' </summary>
    Private Shared ReadOnly Property Items As String
        Get
            ProgramHost.Start()
            Return Path.Combine(Home, "MiniBook files", "MBtemp")
        End Get
    End Property

    Private Shared Function ItemFile(ByVal Page As Integer, ByVal Slot As Integer, ByVal Suffix As String) As String
        ' The number is 100 * Page + Slot without padding, so page 0 slot 3 gives PMB3.wav, the
        ' name Played reports, and page 2 slot 4 gives PMB204.wav.
        Return Path.Combine(Items, "PMB" & (100 * Page + Slot) & Suffix)
    End Function

    ' Empties page Page (0-based).
    Private Shared Sub FreshPage(ByVal Page As Integer)
        ' Only the kind, data and suffix are cleared; the corner coordinates stay as they were, so
        ' a test that puts an object back gives it a box through Place.
        For Slot As Integer = 0 To 99
            Module1.ObjIs(Page, Slot) = 0
            Module1.ObjDt(Page, Slot) = ""
            Module1.Suffix(Page, Slot) = ""
        Next
    End Sub

    ''' <summary>
    ''' Rectangle's Right and Bottom are Left + Width and Top + Height, so New Rectangle(10, 10, 40,
    ''' 40) stores X0 = 10, Y0 = 10, X1 = 50, Y1 = 50.
    ''' </summary>
    Private Shared Sub Place(ByVal Page As Integer, ByVal Slot As Integer, ByVal Kind As Integer, ByVal Suffix As String, ByVal Data As String, ByVal Box As Rectangle)
        Module1.ObjIs(Page, Slot) = Kind
        Module1.Suffix(Page, Slot) = Suffix
        Module1.ObjDt(Page, Slot) = Data
        Module1.ObjX0(Page, Slot) = Box.Left
        Module1.ObjY0(Page, Slot) = Box.Top
        Module1.ObjX1(Page, Slot) = Box.Right
        Module1.ObjY1(Page, Slot) = Box.Bottom
    End Sub

    ' An 8-bit mono 11025 Hz WAV of the given length.
    Private Shared Sub WriteWav(ByVal FileName As String, ByVal Seconds As Double)
        ' One byte per sample at 11025 Hz, so 0.25 s gives CInt(2756.25) = 2756 data bytes.
        Dim Samples As Integer = CInt(Seconds * 11025)
        Using Writer As New BinaryWriter(File.Create(FileName))
            ' The RIFF size is the data length plus the 36 header bytes that follow the size
            ' field, which makes a 44-byte header in all.
            Writer.Write("RIFF".ToCharArray()) : Writer.Write(36 + Samples) : Writer.Write("WAVEfmt ".ToCharArray())
            ' The fmt chunk is 16 bytes long: format 1 (PCM), one channel, 11025 samples per
            ' second and 11025 bytes per second, as each sample is a single byte.
            Writer.Write(16) : Writer.Write(CShort(1)) : Writer.Write(CShort(1)) : Writer.Write(11025) : Writer.Write(11025)
            ' Block align is 1 and there are 8 bits per sample; the data chunk's size is the
            ' sample count.
            Writer.Write(CShort(1)) : Writer.Write(CShort(8)) : Writer.Write("data".ToCharArray()) : Writer.Write(Samples)
            For i As Integer = 0 To Samples - 1
                ' 8-bit PCM is unsigned with silence at 128, so an amplitude of 60 keeps every
                ' byte within 68..188. A period of 8π ≈ 25.1 samples gives a tone of about 439 Hz.
                Writer.Write(CByte(128 + 60 * Math.Sin(i / 4.0)))
            Next
        End Using
    End Sub

    ' Seconds of sound in a WAV whose header says 8-bit mono 11025 Hz PCM.
    Private Shared Function WavSeconds(ByVal FileName As String) As Double
        Dim Data() As Byte = File.ReadAllBytes(FileName)
        ' The RIFF, WAVEfmt and data tags sit at offsets 0, 8 and 36 of a plain 44-byte header.
        Assert.Equal("RIFFWAVEfmt data", Text.Encoding.ASCII.GetString(Data, 0, 4) & Text.Encoding.ASCII.GetString(Data, 8, 8) & Text.Encoding.ASCII.GetString(Data, 36, 4))
        Assert.Equal(1, BitConverter.ToInt16(Data, 22))
        Assert.Equal(11025, BitConverter.ToInt32(Data, 24))
        Assert.Equal(8, BitConverter.ToInt16(Data, 34))
        ' The data size must equal every byte after the header, so an extra chunk or trailing
        ' bytes fail here before the length is computed.
        Assert.Equal(Data.Length - 44, BitConverter.ToInt32(Data, 40))
        ' One byte per second-sample: 7718 data bytes give 7718 / 11025 = 0.7 s.
        Return (Data.Length - 44) / 11025.0
    End Function

    ' Raises a control's event (OnMouseDown, OnMouseMove, OnMouseUp) as a user's mouse would.
    Private Shared Sub Mouse(ByVal Target As Control, ByVal EventName As String, ByVal X As Integer, ByVal Y As Integer)
        ' The protected On... method of Control is invoked by reflection with the left button, one
        ' click and no wheel delta. X and Y are in Target's own client coordinates, and a name not
        ' found on Control makes GetMethod return Nothing and the call fail.
        GetType(Control).GetMethod(EventName, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Target, New Object() {New MouseEventArgs(MouseButtons.Left, 1, X, Y, 0)})
    End Sub

    ' Answers the open file dialog of MainForm with FileName.
    Private Shared Sub AnswerOpenFile(ByVal FileName As String)
        ' Must be called from the test thread while the UI thread is still inside the dialog's
        ' ShowDialog, which callers start with UiBegin.
        Dim Dialog As FileDialog = MainForm.OpenFileDlg
        ' The private fields are read only when Field is called, and those calls run inside the Ui
        ' block on the UI thread.
        Dim Field = Function(Name As String) GetType(FileDialog).GetField(Name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Dialog)
        Dim DialogForm As Form = GetType(CommonDialog).GetField("form", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Dialog)
        ' The open call was started without waiting for it, so the dialog may not be shown yet
        ' when this runs.
        WaitUntil(Function() Ui(Function() DialogForm.Visible))
        Ui(Sub()
               CType(Field("fileNameComboBox"), ComboBox).Text = FileName
               CType(Field("openSaveButton"), Button).PerformClick()
           End Sub)
    End Sub

    ' Runs Work on the UI thread, which shows Dialog with ShowDialog, then Answer on the test
    ' thread, which hides it, and waits for Work. Mono enables the forms a modal dialog disabled again only when the dialog is closed,
    ' not when it is hidden as WinMB's dialogs are; this does it as Windows does at the end of
    ' the dialog.
    Private Shared Sub Modal(ByVal Dialog As Form, ByVal Work As Action, ByVal Answer As Action)
        ' ShowDialog blocks until the dialog is hidden, so Work is started without waiting for it,
        ' and the test thread stays free to answer.
        Dim Step_ = UiBegin(Work)
        WaitUntil(Function() Ui(Function() Dialog.Visible))
        ' The list of forms that ShowDialog disabled is copied while the dialog is still open,
        ' before Answer hides it.
        Dim Disabled As New ArrayList(CType(GetType(Form).GetField("disabled_by_showdialog", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Dialog), ArrayList))
        Answer()
        ' Waits for ShowDialog to return; only after that are the copied forms enabled again.
        UiEnd(Step_)
        Ui(Sub() Disabled.Cast(Of Form)().ToList().ForEach(Sub(Other) Other.Enabled = True))
    End Sub

    ' Runs a step that plays sounds and waits for Count ends of stream; returns the files played.
    Private Shared Function Played(ByVal Count As Integer, ByVal Work As Action) As List(Of String)
        Dim Files As New List(Of String)
        ' Each end of stream adds the player's current file name. Backslashes become slashes so
        ' that Path.GetFileName also splits a Windows-style path where the separator is '/'.
        Dim Handler As New AxMediaPlayer.AxMediaPlayer.EndOfStreamEventHandler(Sub(s, e) Files.Add(Path.GetFileName(DlgMovie.MP.FileName.Replace("\", "/"))))
        ' The handler is attached before Work runs, so a sound that ends quickly is still counted.
        Ui(Sub() AddHandler DlgMovie.MP.EndOfStream, Handler)
        Try
            Ui(Work)
            ' Work may return while the sound is still playing; the wait ends once Count names are
            ' in, with a limit of 10. The list keeps the order in which the sounds ended.
            WaitUntil(Function() Ui(Function() Files.Count >= Count), 10)
        Finally
            ' Detaching in Finally keeps later tests from adding names to this list, even when the
            ' wait failed.
            Ui(Sub() RemoveHandler DlgMovie.MP.EndOfStream, Handler)
        End Try
        Return Files
    End Function

    ' Shows page 1 alone in the main window (canvas CanM1).
    Private Shared Sub ShowPageOne()
        MainForm.Show()
        ModuleInit.InitMain()
    End Sub

    <Fact>
    Public Sub RecordingASoundObjectSavesAWavOfTheRecordedLength()
        ' Assigned inside the UI lambda and read afterwards on the test thread.
        Dim Slot As Integer
        Ui(Sub()
               ' The object goes into page index 2 while SelPage is set to 3; ObjPtr names the
               ' slot the recording dialog fills.
               FreshPage(2)
               Module1.SelPage = 3
               Slot = 4
               Module1.ObjPtr = Slot
               Place(2, Slot, 10, "", "", New Rectangle(10, 10, 40, 40))
           End Sub)
        Dim Elapsed As Double
        Modal(DlgRecordSnd, Sub() DlgRecordSnd.ShowDialog(),
              Sub()
                  ' Taken before the start click, so Elapsed is an upper bound for the recorded
                  ' length.
                  Dim Started As Date = Date.Now
                  Ui(Sub() DlgRecordSnd.Button1.PerformClick())
                  ' While recording, RecBox is shown at Left 24; after the dialog ends it is at
                  ' 5000.
                  Assert.Equal(24, Ui(Function() DlgRecordSnd.RecBox.Left))
                  Threading.Thread.Sleep(700)
                  Ui(Sub() DlgRecordSnd.Button1.PerformClick())
                  Elapsed = (Date.Now - Started).TotalSeconds
                  Ui(Sub() DlgRecordSnd.Button2.PerformClick())
              End Sub)
        Ui(Sub()
               Assert.Equal(5000, DlgRecordSnd.RecBox.Left)
               Assert.Equal(10, Module1.ObjIs(2, Slot))
               Assert.Equal(".wav", Module1.Suffix(2, Slot))
           End Sub)
        Dim Seconds As Double = WavSeconds(ItemFile(2, Slot, ".wav"))
        ' The 700 ms sleep less some slack gives the lower bound, and the time measured on the
        ' test thread gives the upper.
        Assert.InRange(Seconds, 0.6, Elapsed)
        Assert.True(File.Exists(Path.Combine(Home, "MiniBook files", "temprec.wav")))
    End Sub

    <Fact>
    Public Sub LoadingAWavMakesASoundObjectNamedAfterTheFile()
        Dim Source As String = Path.Combine(Home, "Chirp.wav")
        WriteWav(Source, 0.25)
        Ui(Sub()
               FreshPage(2)
               Module1.SelPage = 3
               Module1.ObjPtr = 6
               Place(2, 6, 10, ".mp3", "", New Rectangle(10, 10, 40, 40))
           End Sub)
        ' An old .mp3 of the same object, which loading a WAV must remove.
        File.WriteAllText(ItemFile(2, 6, ".mp3"), "old")
        Modal(DlgRecordSnd, Sub() DlgRecordSnd.ShowDialog(),
              Sub()
                  ' The load button opens the open-file dialog from inside the modal record
                  ' dialog, so it is started without waiting while AnswerOpenFile answers it.
                  Dim Load = UiBegin(Sub() DlgRecordSnd.ButLoad.PerformClick())
                  AnswerOpenFile(Source)
                  UiEnd(Load)
                  Ui(Sub() DlgRecordSnd.Button2.PerformClick())
              End Sub)
        Ui(Sub()
               Assert.Equal(10, Module1.ObjIs(2, 6))
               Assert.Equal(".wav", Module1.Suffix(2, 6))
               Assert.EndsWith("Chirp.wav", Module1.ObjDt(2, 6))
           End Sub)
        ' The item file is a byte-for-byte copy of the loaded WAV.
        Assert.Equal(File.ReadAllBytes(Source), File.ReadAllBytes(ItemFile(2, 6, ".wav")))
        Assert.False(File.Exists(ItemFile(2, 6, ".mp3")))
    End Sub

    <Fact>
    Public Sub ClickingASoundInTheMainWindowPlaysItToItsEnd()
        WriteWav(ItemFile(0, 3, ".wav"), 0.4)
        Ui(Sub()
               ShowPageOne()
               FreshPage(0)
               ' The box spans x 20..80 and y 20..60, so the click at (40, 30) lands inside it.
               Place(0, 3, 10, ".wav", "Chirp", New Rectangle(20, 20, 60, 40))
           End Sub)
        Dim Started As Date = Date.Now
        Dim Files = Played(1, Sub() Mouse(MainForm.CanM1, "OnMouseDown", 40, 30))
        Assert.Equal({"PMB3.wav"}, Files)
        ' The WAV lasts 0.4 s, so at least 0.35 s shows it played to its end rather than being cut
        ' off.
        Assert.InRange((Date.Now - Started).TotalSeconds, 0.35, 5)
        ' A sound plays without leaving the movie dialog shown.
        Assert.False(Ui(Function() DlgMovie.Visible))
    End Sub

    <Fact>
    Public Sub TeoPopUpPlaysThePageSoundsInTheirOrderAndPassesAMissingFile()
        WriteWav(ItemFile(0, 5, ".wav"), 0.3)
        WriteWav(ItemFile(0, 7, ".wav"), 0.2)
        ' Slot 9 gets no file; the test expects its turn to be passed while still counting as an
        ' end of stream under its name.
        File.Delete(ItemFile(0, 9, ".wav"))
        Ui(Sub()
               ShowPageOne()
               FreshPage(0)
               ' The first number of the data is the playing order: slot 7 (1) plays first, then
               ' slot 5 (2), then slot 9 (3).
               Place(0, 5, 14, ".wav", "2,6", New Rectangle(10, 10, 50, 50))
               Place(0, 7, 14, ".wav", "1,8", New Rectangle(60, 10, 100, 50))
               Place(0, 9, 14, ".wav", "3,10", New Rectangle(110, 10, 150, 50))
           End Sub)
        Dim Started As Date = Date.Now
        ' The pop-up's top band plays the sounds; the call returns when the last has ended.
        Dim Files = Played(3, Sub() Mouse(MainForm.PBoxTeoPopUp, "OnMouseDown", 5, 10))
        Assert.Equal({"PMB7.wav", "PMB5.wav", "PMB9.wav"}, Files)
        ' 0.3 s + 0.2 s = 0.5 s of sound less slack; the missing file adds no time.
        Assert.InRange((Date.Now - Started).TotalSeconds, 0.45, 5)
    End Sub

    <Fact>
    Public Sub MoviesOpenAtTheirNativeOrObjectSize()
        ' An AVI header of 6 frames of 50 ms.
        Dim Avi(87) As Byte
        Text.Encoding.ASCII.GetBytes("RIFF    AVI LIST    hdrlavih").CopyTo(Avi, 0)
        BitConverter.GetBytes(50000).CopyTo(Avi, 32)
        BitConverter.GetBytes(6).CopyTo(Avi, 48)
        ' Going by its comment, the header makes 6 × 50 ms = 0.3 s, which the lower bound of 0.28
        ' s allows for.
        File.WriteAllBytes(ItemFile(0, 2, ".avi"), Avi)
        For Each NativeSize As Boolean In {True, False}
            Dim Shown As Size
            Dim Started As Date = Date.Now
            ' Placing, clicking and reading the size all happen within the one UI step, before the
            ' movie can end and the dialog hide.
            Dim Files = Played(1, Sub()
                                      ShowPageOne()
                                      FreshPage(0)
                                      ' The fourth field of the data chooses native size (0) or
                                      ' object size (1); the last two fields, 120 and 90, are the
                                      ' size expected in native mode.
                                      Place(0, 2, 3, ".avi", "Film.avi,0,0," & If(NativeSize, 0, 1) & ",0,120,90", New Rectangle(20, 30, 80, 60))
                                      Mouse(MainForm.CanM1, "OnMouseDown", 50, 50)
                                      Assert.True(DlgMovie.Visible)
                                      Shown = DlgMovie.Size
                                  End Sub)
            Assert.Equal({"PMB2.avi"}, Files)
            Assert.InRange((Date.Now - Started).TotalSeconds, 0.28, 5)
            ' Object size is one pixel more than the box each way: the box (20, 30, 80, 60) runs
            ' from X0 20 to X1 100 and from Y0 30 to Y1 90, giving 81 × 61.
            Assert.Equal(If(NativeSize, New Size(120, 90), New Size(81, 61)), Shown)
            Assert.False(Ui(Function() DlgMovie.Visible))
        Next
    End Sub

    <Fact>
    Public Sub SaveConvertsASoundToMp3ThatStillPlays()
        WriteWav(ItemFile(0, 4, ".wav"), 0.5)
        Ui(Sub()
               ShowPageOne()
               FreshPage(0)
               Place(0, 4, 10, ".wav", "Chirp", New Rectangle(20, 20, 60, 40))
               MainForm.DoConversion()
               Assert.Equal(".mp3", Module1.Suffix(0, 4))
           End Sub)
        ' Names are lowercased so the comparison ignores case. Only the .mp3 may remain, so the
        ' .wav has been removed.
        Dim Names = Directory.GetFiles(Items, "PMB4.*").Select(Function(Name) Path.GetFileName(Name).ToLowerInvariant()).ToArray()
        Assert.Equal({"pmb4.mp3"}, Names)
        Dim Mp3() As Byte = File.ReadAllBytes(ItemFile(0, 4, ".mp3"))
        ' The file must begin either with an ID3 tag or with an MPEG frame sync, that is 0xFF
        ' followed by a byte whose top three bits are set.
        Assert.True(Mp3.Length > 500 AndAlso (Text.Encoding.ASCII.GetString(Mp3, 0, 3) = "ID3" OrElse (Mp3(0) = &HFF AndAlso (Mp3(1) And &HE0) = &HE0)))
        Assert.Equal({"PMB4.mp3"}, Played(1, Sub() Mouse(MainForm.CanM1, "OnMouseDown", 40, 30)))
    End Sub

    ' Opens the Teo sound pictures (View > Teo) on page 1, emptied first.
    Private Shared Sub OpenTeo()
        Ui(Sub()
               ShowPageOne()
               FreshPage(0)
               MainForm.MenuItem7.PerformClick()
           End Sub)
        ' The menu click returns before the dialog need be visible, so the test waits for it.
        WaitUntil(Function() Ui(Function() DlgTeoSound.Visible))
    End Sub

    Private Shared Sub CloseTeo()
        Ui(Sub()
               ' Cancel returns to the page editor; the editor is then hidden and the main window
               ' shown, so the next test starts from the main window.
               DlgTeoSound.PubCancel.PerformClick()
               DlgEdit.Hide()
               MainForm.Show()
           End Sub)
    End Sub

    Private Shared Sub RecordTeo()
        Ui(Sub() DlgTeoSound.PuBRecord.PerformClick())
        ' A 300 ms recording; the tiles test accepts 0.25 to 3 s for it.
        Threading.Thread.Sleep(300)
        Ui(Sub() DlgTeoSound.PuBRecord.PerformClick())
    End Sub

    ' Drags from a point of one control to a point of another, in their own coordinates.
    Private Shared Sub Drag(ByVal Source As Control, ByVal From As Point, ByVal Target As Control, ByVal Dest As Point)
        Ui(Sub()
               Mouse(Source, "OnMouseDown", From.X, From.Y)
               ' Dest is mapped through screen coordinates into the Teo dialog's client area. The
               ' move and release go to the dialog itself, which handles the drop; only the press
               ' goes to Source.
               Dim OnForm As Point = DlgTeoSound.PointToClient(Target.PointToScreen(Dest))
               Mouse(DlgTeoSound, "OnMouseMove", OnForm.X, OnForm.Y)
               Mouse(DlgTeoSound, "OnMouseUp", OnForm.X, OnForm.Y)
           End Sub)
    End Sub

    <Fact>
    Public Sub TeoTilesAreRecordedGivenPicturesCaptionedReorderedAndDeleted()
        OpenTeo()
        Try
            ' Opening Teo sets the data of slot 0 before anything is recorded.
            Assert.Equal("0, 1", Ui(Function() Module1.ObjDt(0, 0)))
            RecordTeo()
            Ui(Sub() DlgTeoSound.BvBNewSnd.PerformClick())
            RecordTeo()
            Ui(Sub() DlgTeoSound.BvBNewSnd.PerformClick())
            Ui(Sub()
                   ' Each recorded sound takes two slots: kind 14 for the sound, then kind 15,
                   ' whose item file carries the caption (here "Teo  2").
                   Assert.Equal({14, 15, 14, 15, 0}, Enumerable.Range(0, 5).Select(Function(Slot) Module1.ObjIs(0, Slot)).ToArray())
                   ' The first number is the order of play. In every case in these tests the
                   ' second number is the slot after the sound's own slot.
                   Assert.Equal({"1,1", "2,3"}, {Module1.ObjDt(0, 0), Module1.ObjDt(0, 2)})
               End Sub)
            Assert.InRange(WavSeconds(ItemFile(0, 2, ".wav")), 0.25, 3)
            Assert.Contains("Teo  2", File.ReadAllText(ItemFile(0, 3, "")))
            ' A picture dropped on an empty tile past the new sound gives no sound a picture.
            File.Delete(ItemFile(0, 0, "pict.bmp"))
            Drag(DlgTeoSound.CanTeoBiller, New Point(40, 40), DlgTeoSound.CanSnd, New Point(125, 125))
            Assert.False(File.Exists(ItemFile(0, 0, "pict.bmp")))
            ' The first two library pictures dropped on the two tiles.
            Drag(DlgTeoSound.CanTeoBiller, New Point(40, 40), DlgTeoSound.CanSnd, New Point(40, 40))
            Drag(DlgTeoSound.CanTeoBiller, New Point(120, 40), DlgTeoSound.CanSnd, New Point(125, 40))
            ' The library pictures at x 40 and 120 land on the tiles at x 40 and 125, giving slots
            ' 0 and 2 their pictures.
            Assert.True(File.Exists(ItemFile(0, 0, "pict.bmp")) And File.Exists(ItemFile(0, 2, "pict.bmp")))
            ' The caption of the second sound.
            Ui(Sub()
                   DlgTeoSound.BvbSteft.PerformClick()
                   DlgTeoSound.EdfSnd.Text = "Owl"
                   DlgTeoSound.BvbFinito.PerformClick()
                   Assert.Equal("1", Module1.ObjDt(0, 3))
                   ' The caption's box is widened to fit the text.
                   Assert.True(Module1.ObjX1(0, 3) > Module1.ObjX0(0, 3) + 20)
               End Sub)
            ' Edited again, it gets no second line break.
            Ui(Sub()
                   DlgTeoSound.BvbSteft.PerformClick()
                   DlgTeoSound.BvbFinito.PerformClick()
                   ' Four characters are "Owl" plus one line break; a second edit must not add
                   ' another.
                   Assert.Equal(4, DlgTeoSound.EdfSnd.TextLength)
               End Sub)
            Assert.Contains("Owl", File.ReadAllText(ItemFile(0, 3, "")))
            ' The second sound dragged onto the first tile plays first.
            Drag(DlgTeoSound.CanSnd, New Point(125, 40), DlgTeoSound.CanSnd, New Point(40, 40))
            ' Dropping the second tile on the first swaps only the order numbers; the slots keep
            ' their own second numbers.
            Assert.Equal({"2,1", "1,3"}, Ui(Function() New String() {Module1.ObjDt(0, 0), Module1.ObjDt(0, 2)}))
            ' Playing all follows the order numbers, so slot 2 (order 1) plays before slot 0.
            Assert.Equal({"PMB2.wav", "PMB0.wav"}, Played(2, Sub() DlgTeoSound.BvbAllToun.PerformClick()))
            ' The first tile (now the second sound) dropped on the bin.
            Drag(DlgTeoSound.CanSnd, New Point(40, 40), DlgTeoSound.ImgCorbeille, New Point(24, 24))
            Ui(Sub()
                   ' The deleted sound's two slots become empty, and the remaining sound is
                   ' renumbered to order 1.
                   Assert.Equal({14, 15, 0, 0}, Enumerable.Range(0, 4).Select(Function(Slot) Module1.ObjIs(0, Slot)).ToArray())
                   Assert.Equal("1,1", Module1.ObjDt(0, 0))
               End Sub)
            ' The sound, its picture and its caption file are all deleted with it.
            Assert.False(File.Exists(ItemFile(0, 2, ".wav")) Or File.Exists(ItemFile(0, 2, "pict.bmp")) Or File.Exists(ItemFile(0, 3, "")))
        Finally
            ' Closing in Finally leaves the main window shown, even when an assertion failed.
            CloseTeo()
        End Try
    End Sub

    ' A Teo sound given no picture is picked, and the page editor's Ok places it on the page.
    <Fact>
    Public Sub TeoSoundWithoutAPictureIsPickedAndPlaced()
        OpenTeo()
        ' Neither a picture nor a caption is left from another test's sound (a caption's measuring
        ' trips over Mono's selection).
        File.Delete(ItemFile(0, 0, "pict.bmp"))
        ' Cleared while the dialog is open, before the new sound is recorded.
        Ui(Sub() DlgTeoSound.EdfSnd.Text = "")
        RecordTeo()
        Ui(Sub() DlgTeoSound.BvBNewSnd.PerformClick())
        ' Dropping a tile on itself picks that sound without moving it.
        Drag(DlgTeoSound.CanSnd, New Point(40, 40), DlgTeoSound.CanSnd, New Point(40, 40))
        Ui(Sub() DlgTeoSound.PubCancel.PerformClick())
        ' Back in the page editor (which repaints on activation), the sound is moved 20 px right.
        Threading.Thread.Sleep(1000)
        Ui(Sub()
               ' The press is 5 px inside the object's top-left corner.
               Dim x As Integer = Module1.ObjX0(0, 0) + 5, y As Integer = Module1.ObjY0(0, 0) + 5
               ' A first click selects the object; the second press then drags it 20 px in two
               ' moves.
               Mouse(DlgEdit.CanE, "OnMouseDown", x, y)
               Mouse(DlgEdit.CanE, "OnMouseUp", x, y)
               Mouse(DlgEdit.CanE, "OnMouseDown", x, y)
               Mouse(DlgEdit.CanE, "OnMouseMove", x + 10, y)
               Mouse(DlgEdit.CanE, "OnMouseMove", x + 20, y)
               Mouse(DlgEdit.CanE, "OnMouseUp", x + 20, y)
               ' x was X0 + 5, so X0 = x + 15 means the object moved the full 20 px.
               Assert.Equal(x + 15, Module1.ObjX0(0, 0))
               DlgEdit.Pub1.PerformClick()
               Assert.True(MainForm.Visible)
               Assert.False(DlgEdit.Visible)
               Assert.Equal(14, Module1.ObjIs(0, 0))
           End Sub)
    End Sub

    ' Answers FrmInput, opened by a library button, with a name.
    Private Shared Sub LibraryButton(ByVal Button As Button, ByVal Name As String)
        ' The library button shows the input dialog modally; an empty Name checks that nothing is
        ' created or renamed.
        Modal(DlgInput, Sub() Button.PerformClick(),
              Sub() Ui(Sub()
                           DlgInput.EdFLibName.Text = Name
                           DlgInput.Button1.PerformClick()
                       End Sub))
    End Sub

    <Fact>
    Public Sub PictureLibrariesAreCreatedRenamedAndDeletedButNotCreatedOrRenamedWithoutAName()
        Dim Libraries As String = Path.Combine(Home, "MiniBook files", "Teo pictures")
        OpenTeo()
        Try
            ' The scroll bar reaches the last of Standard's 28 pictures.
            Assert.Equal(4, Ui(Function() DlgTeoSound.ScbPicts.Maximum))
            LibraryButton(DlgTeoSound.BvbLibCreate, "")
            Assert.Equal("Standard", Ui(Function() DlgTeoSound.BvbTeoPictLib.Text))
            ' Standard cannot be deleted.
            Assert.False(Ui(Function() DlgTeoSound.BvbLibDelete.Enabled))
            LibraryButton(DlgTeoSound.BvbLibCreate, "Birds")
            Assert.True(Directory.Exists(Path.Combine(Libraries, "Birds")))
            Assert.Contains("Birds", Ui(Function() DlgTeoSound.BvbTeoPictLib.Items.Cast(Of String)().ToArray()))
            Assert.Equal("Birds", Ui(Function() DlgTeoSound.BvbTeoPictLib.Text))
            Assert.Equal(1, Ui(Function() DlgTeoSound.ScbPicts.Maximum))
            ' A picture copied in before the rename shows that the folder is moved with its
            ' contents.
            File.Copy(Path.Combine(Libraries, "Standard", "TP3"), Path.Combine(Libraries, "Birds", "TP0"))
            LibraryButton(DlgTeoSound.BvbLibRename, "")
            Assert.True(Directory.Exists(Path.Combine(Libraries, "Birds")))
            Assert.Equal("Birds", Ui(Function() DlgTeoSound.BvbTeoPictLib.Text))
            LibraryButton(DlgTeoSound.BvbLibRename, "Owls")
            Assert.False(Directory.Exists(Path.Combine(Libraries, "Birds")))
            Assert.Equal(File.ReadAllBytes(Path.Combine(Libraries, "Standard", "TP3")), File.ReadAllBytes(Path.Combine(Libraries, "Owls", "TP0")))
            Assert.Equal("Owls", Ui(Function() DlgTeoSound.BvbTeoPictLib.Text))
            ' Deleting asks for confirmation through the alert dialog, which is answered with
            ' Button1.
            Modal(DlgAlert, Sub() DlgTeoSound.BvbLibDelete.PerformClick(), Sub() Ui(Sub() DlgAlert.Button1.PerformClick()))
            Assert.False(Directory.Exists(Path.Combine(Libraries, "Owls")))
            Assert.True(Directory.Exists(Path.Combine(Libraries, "Standard")))
            ' After the delete, the selection falls back to Standard.
            Assert.Equal("Standard", Ui(Function() DlgTeoSound.BvbTeoPictLib.Text))
            Assert.DoesNotContain("Owls", Ui(Function() DlgTeoSound.BvbTeoPictLib.Items.Cast(Of String)().ToArray()))
        Finally
            CloseTeo()
        End Try
    End Sub
End Class
