Imports System.Diagnostics
Imports System.IO
Imports System.Linq
Imports System.Reflection

' The File menu of the main window: new, open, save, save as, quit, import and export of books.
' File dialogs and message boxes are Mono's own forms; the test answers them as a user would.
Public Class FileMenuTests
    ''' <summary>
    ''' Root of the folders that Fresh creates; each test works in its own subfolder under Home.
    ''' </summary>
    Private Shared ReadOnly Work As String = Path.Combine(Home, "filemenu")
    ''' <summary>
    ''' The program's temporary folder, where the pictures, sounds and page data file PMB0001 of the
    ''' open book lie; the tests write and check files there directly.
    ''' </summary>
    Private Shared ReadOnly Items As String = Path.Combine(Home, "MiniBook files", "MBtemp")

    Private Shared Function OpenDialog(ByVal TypeName As String) As Form
        ' Matches on the name of the form's runtime type, among visible open forms only, and gives
        ' Nothing when none matches; a hidden form of that type counts as gone.
        Return Ui(Function() Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Visible AndAlso f.GetType().Name = TypeName))
    End Function

    ' Types FileName into the open file dialog and presses its Open/Save button; Nothing presses Cancel.
    Private Shared Sub AnswerFileDialog(ByVal FileName As String)
        ' The step that opens the dialog is still running through UiBegin, so the dialog may not
        ' be up yet.
        WaitUntil(Function() OpenDialog("DialogForm") IsNot Nothing)
        Ui(Sub()
               Dim Dlg As Form = OpenDialog("DialogForm")
               If FileName Is Nothing Then
                   ' Cancel goes through the form's CancelButton, so the caller's step ends with
                   ' no file chosen.
                   CType(Dlg.CancelButton, Button).PerformClick()
               Else
                   ' Of the dialog's combo boxes, the first one with DropDown style is the one
                   ' that takes typed text; the tests pass names both with an extension
                   ' (Album.BPC) and without one (Round).
                   Dlg.Controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = FileName
                   CType(Dlg.AcceptButton, Button).PerformClick()
               End If
           End Sub)
    End Sub

    ' Presses the button of the open message box and returns the box's text.
    Private Shared Function AnswerMsgBox(ByVal ButtonText As String) As String
        WaitUntil(Function() OpenDialog("MessageBoxForm") IsNot Nothing)
        Return Ui(Function()
                      Dim Box As Form = OpenDialog("MessageBoxForm")
                      ' The text is read by reflection from the non-public msgbox_text field; if
                      ' that field is absent, GetField gives Nothing and the call throws.
                      Dim Shown As String = Box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Box).ToString()
                      ' With ButtonText Nothing, the first button in Controls is pressed whatever
                      ' it says, which Finish uses to clear a box it only reports; otherwise First
                      ' throws if no button has exactly that text.
                      Box.Controls.OfType(Of Button)().First(Function(b) ButtonText Is Nothing OrElse b.Text = ButtonText).PerformClick()
                      Return Shown
                  End Function)
    End Function

    ' Waits for a step started with UiBegin; a message box still open is reported with its text.
    Private Shared Sub Finish(ByVal Step_ As IAsyncResult)
        Try
            ' A TimeoutException here is turned into an error that names what is still on screen.
            WaitUntil(Function() Step_.IsCompleted, 60)
        Catch ex As TimeoutException
            ' Each visible form becomes "TypeName:Text", and these are joined with " / ".
            Dim Open As String = String.Join(" / ", Ui(Function() Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible).Select(Function(f) f.GetType().Name & ":" & f.Text).ToArray()))
            ' A box left open is answered with its first button, and its text goes in front, so
            ' the failure shows what the program asked.
            If OpenDialog("MessageBoxForm") IsNot Nothing Then Open = AnswerMsgBox(Nothing) & " / " & Open
            Throw New Exception("Step did not end: " & Open)
        End Try
        UiEnd(Step_)
    End Sub

    Private Shared Sub Toolbar(ByVal Index As Integer)
        ' OnButtonClick is protected, so it is invoked by reflection with the button at Index;
        ' this runs the toolbar's click handling without a mouse.
        GetType(ToolBar).GetMethod("OnButtonClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(MainForm.TBmenu, New Object() {New ToolBarButtonClickEventArgs(MainForm.TBmenu.Buttons(Index))})
    End Sub

    ' File > New through FrmNew: the radio button of the format, the page count and the title.
    Private Shared Sub NewBook(ByVal Format As Integer, ByVal Pages As String, ByVal Title As String)
        ' The click is started with UiBegin and ended with UiEnd only after the dialog is
        ' answered, so the test can fill in DlgNew in between.
        Dim Step_ As IAsyncResult = UiBegin(Sub() MainForm.mnuNew.PerformClick())
        WaitUntil(Function() Ui(Function() DlgNew.Visible))
        Ui(Sub()
               ' The radio button is found by name: Format 4 gives "RoB4"; a number with no such
               ' control makes CType give Nothing, and setting Checked then throws.
               CType(DlgNew.GrB1.Controls("RoB" & Format), RadioButton).Checked = True
               DlgNew.CBox.Text = Pages
               DlgNew.EdfName.Text = Title
               ' Button2 accepts the dialog with these values; the cancel path is CmdCancel, used
               ' in NewClearsTheBookAndCancelKeepsIt.
               DlgNew.Button2.PerformClick()
           End Sub)
        UiEnd(Step_)
    End Sub

    ' A book of 8 pages (format F0) with a picture larger than the page on page 1, a rectangle
    ' and a WAV sound on page 2, a header and a footer.
    Private Shared Sub MakeBook(ByVal Title As String)
        NewBook(1, "8", Title)
        Ui(Sub()
               Dim Pict As New Bitmap(1200, 900)
               Using g As Graphics = Graphics.FromImage(Pict)
                   g.Clear(Color.Yellow)
                   g.FillEllipse(Brushes.Blue, 100, 100, 600, 500)
               End Using
               ' At 1200 pixels wide, the bitmap is wider than the 1100 that AddPicture fits
               ' pictures within, so the save has a picture to shrink and pack as JPEG.
               AddPicture(Pict, 1)
               ' Objects are held in parallel arrays indexed (page, slot), with ObjIs the kind and
               ' 0 meaning empty; slot 0 of page 1 is the rectangle, with X0, Y0, X1, Y1 of 20,
               ' 30, 200, 100.
               ObjIs(1, 0) = 5 : ObjX0(1, 0) = 20 : ObjY0(1, 0) = 30 : ObjX1(1, 0) = 200 : ObjY1(1, 0) = 100 : ObjDt(1, 0) = VectDef
               ObjIs(1, 1) = 10 : ObjX0(1, 1) = 40 : ObjY0(1, 1) = 150 : ObjX1(1, 1) = 32 : ObjY1(1, 1) = 32 : ObjDt(1, 1) = "0"
               ' The name PMB101 and Suffix(1, 1) go with page 1, slot 1, the sound object set
               ' above.
               WriteWav(Items & "/PMB101.WAV")
               Suffix(1, 1) = ".WAV"
               ' Header and footer sit on different pages with different flags, so PageData would
               ' tell them apart if they were swapped.
               Header(0) = "Head #" : HeaderF(0) = 1
               Footer(1) = "Foot" : FooterF(1) = 2
               Draw2Pict(0) : Draw2Pict(1)
           End Sub)
    End Sub

    Private Shared Sub WriteWav(ByVal FileName As String)
        ' 11025 one-byte samples at 11025 per second make one second of sound.
        Dim Samples As Integer = 11025
        Using w As New BinaryWriter(File.Create(FileName))
            ' The RIFF size counts all that follows its own field: 4 bytes of "WAVE", 24 of the
            ' fmt chunk and 8 of the data chunk header, plus the samples, so 36 + 11025 = 11061.
            w.Write("RIFF".ToCharArray()) : w.Write(36 + Samples) : w.Write("WAVEfmt ".ToCharArray())
            ' fmt chunk: length 16, PCM, one channel, 11025 samples and 11025 bytes per second,
            ' blocks of 1 byte, 8 bits per sample.
            w.Write(16) : w.Write(CShort(1)) : w.Write(CShort(1)) : w.Write(11025) : w.Write(11025) : w.Write(CShort(1)) : w.Write(CShort(8))
            w.Write("data".ToCharArray()) : w.Write(Samples)
            For i As Integer = 0 To Samples - 1
                ' Eight-bit WAV samples are unsigned around 128; 128 + 100·sin stays within 28 to
                ' 228, and a period of 2π·5 ≈ 31.4 samples gives about 351 Hz.
                w.Write(CByte(128 + 100 * Math.Sin(i / 5.0)))
            Next
        End Using
    End Sub

    ' The page data as the program holds it: headers, footers and the objects of the book's pages.
    Private Shared Function PageData() As String
        Return Ui(Function()
                      Dim s As New Text.StringBuilder
                      ' The string is only compared with other PageData results; it starts with
                      ' WhatMiniBook and MaxPage, for example "1/8;".
                      s.Append(WhatMiniBook & "/" & MaxPage & ";")
                      ' Only pages 0 to 23 are included, so the album pages from 24 on, which
                      ' ImportPutsABookIntoTheAlbum fills, stay out of every comparison.
                      For p As Integer = 0 To 23
                          s.Append(Header(p) & "|" & HeaderF(p) & "|" & Footer(p) & "|" & FooterF(p) & ";")
                          For o As Integer = 0 To 99
                              ' Empty slots are skipped; a filled one appears as
                              ' "page.slot:kind,x0,y0,x1,y1,data;", for example
                              ' "1.1:10,40,150,32,32,0;" for MakeBook's sound.
                              If ObjIs(p, o) <> 0 Then s.Append(p & "." & o & ":" & ObjIs(p, o) & "," & ObjX0(p, o) & "," & ObjY0(p, o) & "," & ObjX1(p, o) & "," & ObjY1(p, o) & "," & ObjDt(p, o) & ";")
                          Next
                      Next
                      Return s.ToString()
                  End Function)
    End Function

    Private Shared Function Fresh(ByVal Name As String) As String
        Dim Folder As String = Path.Combine(Work, Name)
        ' The recursive delete makes a folder left by an earlier run start empty.
        If Directory.Exists(Folder) Then Directory.Delete(Folder, True)
        Directory.CreateDirectory(Folder)
        Return Folder
    End Function

    ' The header and the names of the packed files of a .BPC.
    Private Shared Function BpcContents(ByVal FileName As String) As List(Of String)
        Dim Names As New List(Of String)
        ' Code page 1252 maps each byte to one char, so every Int32 length read here counts both
        ' bytes and chars.
        Using r As New BinaryReader(File.OpenRead(FileName), Text.Encoding.GetEncoding(1252))
            Names.Add(New String(r.ReadChars(r.ReadInt32())))
            Do
                ' Each packed file is a length-prefixed name followed by a length-prefixed block
                ' of data, which is skipped; the name "EOF" ends the list, and a file without it
                ' ends in an EndOfStreamException.
                Dim Name As New String(r.ReadChars(r.ReadInt32()))
                If Name = "EOF" Then Exit Do
                Names.Add(Name)
                r.ReadBytes(r.ReadInt32())
            Loop
        End Using
        Return Names
    End Function

    Private Shared Sub OpenBook(ByVal FileName As String)
        Dim Step_ As IAsyncResult = UiBegin(Sub() MainForm.mnuOpen.PerformClick())
        AnswerFileDialog(FileName)
        Finish(Step_)
    End Sub

    <Fact>
    Public Sub SaveAsWritesTheBookAndOpenReadsItBack()
        Dim Folder As String = Fresh("saveas")
        MakeBook("Round")
        Dim Step_ As IAsyncResult = UiBegin(Sub() MainForm.mnuSaveAs.PerformClick())
        ' The name has no extension; the check below finds Round.BPC, so the save adds .BPC.
        AnswerFileDialog(Folder & "/Round")
        Finish(Step_)
        Dim Packed As List(Of String) = BpcContents(Folder & "/Round.BPC")
        ' F0 at the end of the header goes with format 1, chosen in MakeBook.
        Assert.Equal("MB4Win V03F0", Packed(0))
        ' The picture, larger than the page, is packed as JPEG and the WAV sound as MP3.
        Assert.Contains("PMB0.jpg", Packed)
        Assert.Contains("PMB101.MP3", Packed)
        ' PMB0001, the page data file, is packed with the media.
        Assert.Contains("PMB0001", Packed)
        Assert.DoesNotContain("PMB101.WAV", Packed)
        ' Taken after the save, so any change the save made to the objects is part of what the
        ' open must restore.
        Dim Saved As String = PageData()
        Assert.Equal(".jpg", Ui(Function() Suffix(0, 0)))

        ' Saved a second time in the same run (toolbar Save), the book keeps its picture.
        Step_ = UiBegin(Sub() Toolbar(2))
        Finish(Step_)
        Assert.Contains("PMB0.jpg", BpcContents(Folder & "/Round.BPC"))

        ' Another format and page count make PageData differ, so equality after the open shows
        ' that the open restored it.
        NewBook(2, "4", "Other")
        Assert.NotEqual(Saved, PageData())
        OpenBook(Folder & "/Round.BPC")
        Assert.Equal(Saved, PageData())
        Assert.Equal(".mp3", Ui(Function() Suffix(1, 1)))
        ' Image.FromFile keeps the file locked until the image is disposed; scaling 1200x900 to a
        ' width of 1100 gives 900 × 1100 / 1200 = 825.
        Using Pict As Image = Image.FromFile(Items & "/PMB0.jpg")
            ' AddPicture fits the 1200x900 picture within 1100 pixels.
            Assert.Equal(New Size(1100, 825), Pict.Size)
        End Using
    End Sub

    <Fact>
    Public Sub NewClearsTheBookAndCancelKeepsIt()
        MakeBook("Before")
        ' Toolbar button 0 opens the same dialog; its Cancel changes nothing.
        Dim Kept As String = PageData()
        Dim Step_ As IAsyncResult = UiBegin(Sub() Toolbar(0))
        WaitUntil(Function() Ui(Function() DlgNew.Visible))
        ' Cancel is pressed only once the dialog is visible; Finish then waits for the toolbar
        ' step.
        Ui(Sub() DlgNew.CmdCancel.PerformClick())
        Finish(Step_)
        Assert.Equal(Kept, PageData())
        ' MakeBook's picture file, PMB0.bmp, is still in Items after Cancel.
        Assert.True(File.Exists(Items & "/PMB0.bmp"))

        ' Format F2 (4 pages): an empty book of that many pages, redrawn.
        NewBook(4, "4", "Fresh")
        Ui(Sub()
               Assert.Equal(1, WhatMiniBook)
               Assert.Equal(4, MaxPage)
               Assert.Equal("Fresh", GlobalTitle)
               ' SavePath is DesktopFolderPath and the title joined with no separator added.
               Assert.Equal(DesktopFolderPath & "Fresh", SavePath)
               Assert.Equal(0, ObjIs(0, 0))
               Assert.Equal("", Header(0))
               Assert.Equal(1, Seite)
               Assert.True(MainForm.Visible)
               ' The page canvas was redrawn at MaxPrWidth.
               Assert.Equal(MaxPrWidth, MainForm.CanM1.Image.Width)
           End Sub)
        Assert.False(File.Exists(Items & "/PMB0.bmp"))
        ' After New, PMB0001 is the only file in Items that matches PMB*.
        Assert.Equal(New String() {"PMB0001"}, Directory.GetFiles(Items, "PMB*").Select(Function(f) Path.GetFileName(f)).ToArray())
    End Sub

    <Fact>
    Public Sub OpenRefusesAFileOfAnotherKind()
        Dim Folder As String = Fresh("refused")
        ' Written before MakeBook: a file with the book extension that is not one of the program's
        ' books.
        File.WriteAllBytes(Folder & "/Other.BPC", New Byte() {12, 0, 0, 0, 65, 66, 67, 68, 69, 70, 71, 72, 73, 74, 75, 76})
        MakeBook("Kept")
        Dim Kept As String = PageData()
        Dim Step_ As IAsyncResult = UiBegin(Sub() MainForm.mnuOpen.PerformClick())
        AnswerFileDialog(Folder & "/Other.BPC")
        ' The expected text is field Sprooch + 1 of LangRef(98) through nthfield, so the test
        ' follows the program's current language.
        Assert.Equal(nthfield(LangRef(98), Sprooch + 1), AnswerMsgBox("OK"))
        ' The open step waits on the box, so Finish comes only after it is answered.
        Finish(Step_)
        Assert.Equal(Kept, PageData())
    End Sub

    <Fact>
    Public Sub MacPCExportOpensAgainAndCancelWritesNothing()
        Dim Folder As String = Fresh("macpc")
        MakeBook("Mac")
        ' A sound of 16 MB, whose length fills all four bytes of its entry.
        Using Sound As FileStream = File.OpenWrite(Items & "/PMB101.WAV")
            ' 1 << 24 is 16,777,216, or &H01000000, so the length's highest byte is not zero.
            Sound.SetLength(1 << 24)
        End Using
        ' PageData holds no file contents; the sound's size is checked on its own below.
        Dim Exported As String = PageData()
        ' Cancel in the save dialog writes nothing, not even under the name the dialog proposed.
        Dim Proposed As String = Path.Combine(Environment.CurrentDirectory, Ui(Function() nthfield(LangRef(39), Sprooch + 1)))
        Dim Step_ As IAsyncResult = UiBegin(Sub() MainForm.MacPC.PerformClick())
        AnswerFileDialog(Nothing)
        Finish(Step_)
        Assert.False(File.Exists(Proposed))

        Step_ = UiBegin(Sub() MainForm.MacPC.PerformClick())
        AnswerFileDialog(Folder & "/Mac.MPC")
        Finish(Step_)
        Using r As New BinaryReader(File.OpenRead(Folder & "/Mac.MPC"))
            ' Two bytes before the 20-character signature are skipped unchecked; with the default
            ' UTF-8 reader, the ASCII signature reads one byte per char.
            r.ReadBytes(2)
            Assert.Equal("MB MacPC F0 Data v04", New String(r.ReadChars(20)))
        End Using

        NewBook(2, "4", "Other")
        OpenBook(Folder & "/Mac.MPC")
        Assert.Equal(Exported, PageData())
        ' Unlike the .BPC, the .MPC keeps the sound as WAV.
        Assert.Equal(".WAV", Ui(Function() Suffix(1, 1)))
        ' All 16 MB of the sound survived the export and the open.
        Assert.Equal(1 << 24, New FileInfo(Items & "/PMB101.WAV").Length)
        ' The picture unpacked to Items matches, byte for byte, the copy in Export data.
        Assert.Equal(File.ReadAllBytes(Home & "/MiniBook files/Export data/PMB0.bmp"), File.ReadAllBytes(Items & "/PMB0.bmp"))
    End Sub

    <Fact>
    Public Sub HtmlExportsWriteTheirPages()
        Dim Folder As String = Fresh("html")
        MakeBook("Web")
        Dim Step_ As IAsyncResult = UiBegin(Sub() MainForm.FileFormat1.PerformClick())
        AnswerFileDialog(Folder & "/one")
        Finish(Step_)
        ' page7.jpg is the last of the book's eight pages, 0 to 7.
        Assert.Contains("page7.jpg", File.ReadAllText(Folder & "/one/MB.htm"))
        For Page As Integer = 0 To 7
            ' Each page is checked by its contents (RawFormat), not by its extension.
            Using Pict As Image = Image.FromFile(Folder & "/one/page" & Page & ".jpg")
                Assert.Equal(Drawing.Imaging.ImageFormat.Jpeg, Pict.RawFormat)
            End Using
        Next

        Step_ = UiBegin(Sub() MainForm.FileFormat2.PerformClick())
        AnswerFileDialog(Folder & "/two")
        Finish(Step_)
        Dim Written As String() = Directory.GetFiles(Folder & "/two").Select(Function(f) Path.GetFileName(f)).ToArray()
        For Each Name As String In {"!Start!.htm", "DP1.htm", "DP4.htm", "page0.jpg", "page7.jpg", "Left.jpg", "Right.jpg", "PMB101.WAV"}
            Assert.Contains(Name, Written)
        Next
        ' DP1.htm plays page 1's sound by its file name without a suffix.
        Assert.Contains("EvalSound('PMB101')", File.ReadAllText(Folder & "/two/DP1.htm"))
    End Sub

    <Fact>
    Public Sub ImportPutsABookIntoTheAlbum()
        Dim Folder As String = Fresh("import")
        MakeBook("Album")
        Dim Step_ As IAsyncResult = UiBegin(Sub() MainForm.mnuSaveAs.PerformClick())
        AnswerFileDialog(Folder & "/Album")
        Finish(Step_)
        ' A different current book lets the checks below tell album pages from the book's own.
        NewBook(1, "12", "Current")
        ' A page stored in the album shown (Default) since it was last switched.
        Ui(Sub() Header(26) = "Stored")
        Dim Bar As New List(Of Integer)
        ' The value is recorded each time the bar is invalidated, giving the values shown during
        ' the import.
        Ui(Sub() AddHandler DlgWait.ProgressBar1.Invalidated, Sub() Bar.Add(DlgWait.ProgressBar1.Value))
        Step_ = UiBegin(Sub() MainForm.mnuImport.PerformClick())
        AnswerFileDialog(Folder & "/Album.BPC")
        Finish(Step_)
        ' Album.BPC in MBAlbum is a folder that holds the unpacked files under new names.
        Dim Album As String = Home & "/MiniBook files/MBAlbum/Album.BPC"
        ' Pages move up by 24: PMB0 becomes PMB2400, and the sound PMB101 of page 1, slot 1,
        ' becomes PMB2501, stored as mp3.
        Assert.True(File.Exists(Album & "/PMB2400.jpg"))
        Assert.True(File.Exists(Album & "/PMB2501.mp3"))
        Ui(Sub()
               Assert.Equal("Album.BPC", LastAlbum)
               ' Kind 1 on page 24 is page 0's picture, kind 5 on page 25 is page 1's rectangle,
               ' and Header(0) is now Header(24).
               Assert.Equal(1, ObjIs(24, 0))
               Assert.Equal(5, ObjIs(25, 0))
               Assert.Equal("Head #", Header(24))
               Assert.Equal(0, ObjIs(0, 0))
               Assert.True(DlgAlbum.Visible)
               ' Back to Default: the import saved it first, with the stored page.
               DlgAlbum.FNames.SelectedIndex = DlgAlbum.FNames.Items.IndexOf("Default")
               Assert.Equal("Stored", Header(26))
           End Sub)
        ' The bar moves while the files are unpacked, before the renaming from 54 on.
        Assert.Contains(Bar, Function(v) v > 1 And v < 54)
    End Sub

    <Fact>
    Public Sub QuitAsksAndCancelKeepsTheProgram()
        Dim Prefs As String = Home & "/MiniBook files/MiniBook.frp"
        ' The file is deleted so that the check at the end shows a cancelled quit writes no
        ' settings.
        If File.Exists(Prefs) Then File.Delete(Prefs)
        ' (The close box asks the same; QuitSavesTheBook... presses OK there.)
        Dim Quitting As New List(Of Action) From {Sub() MainForm.mnuQuit.PerformClick(), Sub() Toolbar(10)}
        For Each Quit As Action In Quitting
            Dim Step_ As IAsyncResult = UiBegin(Quit)
            AnswerMsgBox("Cancel")
            Finish(Step_)
            Assert.True(Ui(Function() MainForm.Visible))
        Next
        Assert.False(File.Exists(Prefs))
        ' MiniClip, which a real quit removes (see
        ' QuitSavesTheBookAndTheSettingsTheNextStartReads), is still there.
        Assert.True(Directory.Exists(Home & "/MiniBook files/MiniClip"))
    End Sub

    ' Copies of WinMB as processes of their own: on a display of their own (Xvfb), started with
    ' WinMB.exe's command line; the test finds their windows and sends them what a user would.
    Private Declare Function XOpenDisplay Lib "libX11.so.6" (ByVal Name As String) As IntPtr
    Private Declare Function XCloseDisplay Lib "libX11.so.6" (ByVal Display As IntPtr) As Integer
    Private Declare Function XDefaultRootWindow Lib "libX11.so.6" (ByVal Display As IntPtr) As IntPtr
    Private Declare Function XInternAtom Lib "libX11.so.6" (ByVal Display As IntPtr, ByVal Name As String, ByVal OnlyIfExists As Boolean) As IntPtr
    Private Declare Function XKeysymToKeycode Lib "libX11.so.6" (ByVal Display As IntPtr, ByVal Keysym As IntPtr) As Byte
    ''' <summary>
    ''' The event is passed as 24 Longs, the 192 bytes of an XEvent on a 64-bit system, filled field
    ''' by field by CloseAndAnswer.
    ''' </summary>
    Private Declare Function XSendEvent Lib "libX11.so.6" (ByVal Display As IntPtr, ByVal Window As IntPtr, ByVal Propagate As Boolean, ByVal Mask As IntPtr, ByVal Ev As Long()) As Integer
    Private Declare Function XFlush Lib "libX11.so.6" (ByVal Display As IntPtr) As Integer
    Private Declare Function XCreateSimpleWindow Lib "libX11.so.6" (ByVal Display As IntPtr, ByVal Parent As IntPtr, ByVal X As Integer, ByVal Y As Integer, ByVal Width As Integer, ByVal Height As Integer, ByVal Border As Integer, ByVal BorderColor As IntPtr, ByVal Background As IntPtr) As IntPtr
    Private Declare Function XMapWindow Lib "libX11.so.6" (ByVal Display As IntPtr, ByVal Window As IntPtr) As Integer
    ''' <summary>
    ''' XTestFakeKeyEvent types on the server's own keyboard, so keys go to whichever window has the
    ''' focus; a Delay of zero sends them at once.
    ''' </summary>
    Private Declare Function XTestFakeKeyEvent Lib "libXtst.so.6" (ByVal Display As IntPtr, ByVal Keycode As Integer, ByVal Press As Boolean, ByVal Delay As IntPtr) As Integer

    Private Shared Function XWindow(ByVal Display As IntPtr, ByVal TitleStart As String) As IntPtr
        ' The search starts at the root window and matches the title's start; callers treat
        ' IntPtr.Zero as none found.
        Return HostWindows.FindWindow(Display, XDefaultRootWindow(Display), TitleStart)
    End Function

    ' Closes the window as its close box does, then presses a key (Return, Escape) in the message box that asks.
    Private Shared Sub CloseAndAnswer(ByVal DisplayName As String, ByVal Title As String, ByVal BoxTitle As String, ByVal Keysym As Integer)
        ' Each call opens its own connection to the display and closes it at the end.
        Dim Display As IntPtr = XOpenDisplay(DisplayName)
        Dim Ev(23) As Long
        ' This is laid out as a 64-bit XClientMessageEvent: the window in Ev(4), the WM_PROTOCOLS
        ' type in Ev(5), format 32 in Ev(6), and WM_DELETE_WINDOW as the first data Long, as a
        ' window manager sends for the close box.
        Ev(0) = 33 : Ev(4) = XWindow(Display, Title).ToInt64() : Ev(5) = XInternAtom(Display, "WM_PROTOCOLS", False).ToInt64() : Ev(6) = 32
        Ev(7) = XInternAtom(Display, "WM_DELETE_WINDOW", False).ToInt64()
        ' With an empty event mask, the event goes to the client that created the window, which is
        ' the program.
        XSendEvent(Display, New IntPtr(Ev(4)), False, IntPtr.Zero, Ev)
        XFlush(Display)
        Dim Box As IntPtr
        WaitUntil(Function()
                      Box = XWindow(Display, BoxTitle)
                      Return Box <> IntPtr.Zero
                  End Function)
        Threading.Thread.Sleep(1000)
        ' 2 and 3 are the X event types for key press and key release, sent in that order.
        For Each Kind As Long In {2, 3}
            Dim Key(23) As Long
            ' In the 64-bit XKeyEvent layout, Key(5) is the root window, Key(10) holds the state
            ' in its low 32 bits and the keycode in its high 32 (hence the shift), and Key(11) is
            ' same_screen.
            Key(0) = Kind : Key(4) = Box.ToInt64() : Key(5) = XDefaultRootWindow(Display).ToInt64() : Key(10) = CLng(XKeysymToKeycode(Display, New IntPtr(Keysym))) << 32 : Key(11) = 1
            ' Mask 3 covers key press and key release events.
            XSendEvent(Display, Box, True, New IntPtr(3), Key)
        Next
        XFlush(Display)
        WaitUntil(Function() XWindow(Display, BoxTitle) = IntPtr.Zero)
        XCloseDisplay(Display)
    End Sub

    Private Shared Function StartX() As Process
        ' -displayfd 1 makes Xvfb write the number of the display it chose to the redirected
        ' standard output; -nolisten tcp keeps the server local.
        Dim Info As New ProcessStartInfo("Xvfb", "-displayfd 1 -nolisten tcp -screen 0 1280x1024x24") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Return Process.Start(Info)
    End Function

    ' The book's path is passed in quotes, as the Windows shell and the README's start command do.
    Private Shared Function StartCopy(ByVal ChildHome As String, ByVal DisplayName As String, ByVal Book As String) As Process
        ' The book path goes in double quotes inside single quotes; the tests' build folder
        ' supplies WinMB.exe.
        Dim Info As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "WinMB.exe") & """ '""" & Book & """'") With {.UseShellExecute = False}
        ' HOME gives the copy a MiniBook files folder apart from the tests' own, and DISPLAY sends
        ' its windows to the Xvfb server.
        Info.EnvironmentVariables("HOME") = ChildHome
        Info.EnvironmentVariables("DISPLAY") = DisplayName
        Return Process.Start(Info)
    End Function

    ' Saves the program's book under a name without a space (Mono quotes one with a space itself)
    ' and returns the name and the page data file it packed.
    Private Shared Function SavedBook(ByVal Folder As String, ByVal Name As String) As String
        Dim Step_ As IAsyncResult = UiBegin(Sub() MainForm.mnuSaveAs.PerformClick())
        AnswerFileDialog(Folder & "/" & Name)
        Finish(Step_)
        ' After the save, PMB0001 holds the packed page data; a copy that opens the book should
        ' have the same text in its own Items.
        Return File.ReadAllText(Items & "/PMB0001")
    End Function

    <Fact>
    Public Sub CommandLineOpensABookAndASecondStartHandsItsBookOver()
        Dim Folder As String = Fresh("startup")
        MakeBook("First")
        Dim First As String = SavedBook(Folder, "FirstBook")
        NewBook(3, "16", "Second")
        ' The header on page 2 makes the second book's page data differ from the first's.
        Ui(Sub() Header(2) = "Second")
        Dim Second As String = SavedBook(Folder, "SecondBook")
        Dim ChildHome As String = Fresh("startup-home")
        Dim ChildItems As String = ChildHome & "/MiniBook files/MBtemp/PMB0001"
        Dim X As Process = StartX()
        Dim Running As Process = Nothing, Manager As Process = Nothing
        Try
            ' The first line Xvfb writes is the display number; the ":" in front makes it a
            ' DISPLAY name.
            Dim DisplayName As String = ":" & X.StandardOutput.ReadLine().Trim()
            ' openbox, a window manager, runs on the display so that windows take the focus as on
            ' a desktop.
            Dim Manage As New ProcessStartInfo("openbox") With {.UseShellExecute = False}
            Manage.EnvironmentVariables("DISPLAY") = DisplayName
            Manager = Process.Start(Manage)
            Running = StartCopy(ChildHome, DisplayName, Folder & "/FirstBook.BPC")
            Dim Display As IntPtr = XOpenDisplay(DisplayName)
            ' The title "MiniBook - FirstBook" shows once the book from the command line is open.
            WaitUntil(Function() XWindow(Display, "MiniBook - FirstBook") <> IntPtr.Zero, 60)
            Assert.Equal(First, File.ReadAllText(ChildItems))
            ' File > Save (Ctrl+S, typed on the X server's keyboard) writes the book it opened.
            Dim Saved As Date = File.GetLastWriteTime(Folder & "/FirstBook.BPC")
            ' The pause keeps the new write time later than Saved even with coarse file times,
            ' since the wait compares with >.
            Threading.Thread.Sleep(1500)
            ' Positive keysyms are pressed and negative ones released, so the order is Ctrl down,
            ' s down, s up, Ctrl up; Math.Abs gives the keysym.
            For Each Key As Integer In {&HFFE3, &H73, -&H73, -&HFFE3}
                XTestFakeKeyEvent(Display, XKeysymToKeycode(Display, New IntPtr(Math.Abs(Key))), Key > 0, IntPtr.Zero)
            Next
            XFlush(Display)
            WaitUntil(Function() File.GetLastWriteTime(Folder & "/FirstBook.BPC") > Saved)
            ' The user's next window (a terminal, a file manager) takes the focus.
            XMapWindow(Display, XCreateSimpleWindow(Display, XDefaultRootWindow(Display), 0, 0, 200, 100, 0, IntPtr.Zero, IntPtr.Zero))
            XFlush(Display)
            Threading.Thread.Sleep(1000)

            ' The second copy leaves the document to the running one, which loads it when activated.
            Dim SecondCopy As Process = StartCopy(ChildHome, DisplayName, Folder & "/SecondBook.BPC")
            Assert.True(SecondCopy.WaitForExit(60000))
            ' The running copy's page data becomes the second book's.
            WaitUntil(Function() File.ReadAllText(ChildItems) = Second)
            Assert.False(File.Exists(ChildHome & "/MiniBook files/OpenDoc"))
            Assert.False(Running.HasExited)
            XCloseDisplay(Display)
        Finally
            ' The processes are killed in Finally, so a failed test leaves no program or Xvfb
            ' running.
            If Running IsNot Nothing AndAlso Not Running.HasExited Then Running.Kill()
            If Manager IsNot Nothing Then Manager.Kill()
            X.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub QuitSavesTheBookAndTheSettingsTheNextStartReads()
        Dim Folder As String = Fresh("quit")
        NewBook(3, "16", "Quit")
        Ui(Sub() Header(2) = "Kept")
        SavedBook(Folder, "QuitBook")
        Dim ChildHome As String = Fresh("quit-home")
        Dim Docs As String = ChildHome & "/MiniBook files"
        Directory.CreateDirectory(Docs)
        ' After the quit, only the third of these lines changes, from 0 to 3.
        File.WriteAllLines(Docs & "/MiniBook.frp", {"2", "2", "0"})
        ' Export data is created so that the quit's removal of it can be checked.
        Directory.CreateDirectory(Docs & "/Export data")
        Dim X As Process = StartX()
        Dim Running As Process = Nothing
        Try
            Dim DisplayName As String = ":" & X.StandardOutput.ReadLine().Trim()
            Running = StartCopy(ChildHome, DisplayName, Folder & "/QuitBook.BPC")
            Dim Display As IntPtr = XOpenDisplay(DisplayName)
            WaitUntil(Function() XWindow(Display, "MiniBook - QuitBook") <> IntPtr.Zero, 60)
            XCloseDisplay(Display)
            Threading.Thread.Sleep(1000)
            ' The box is titled in English: the start read language 2 from MiniBook.frp. Escape
            ' (Cancel) keeps the program; Return (OK) quits.
            CloseAndAnswer(DisplayName, "MiniBook - ", "Quit", &HFF1B)
            ' The program is still running three seconds after Cancel.
            Assert.False(Running.WaitForExit(3000))
            Assert.Equal({"2", "2", "0"}, File.ReadAllLines(Docs & "/MiniBook.frp"))
            CloseAndAnswer(DisplayName, "MiniBook - ", "Quit", &HFF0D)
            Assert.True(Running.WaitForExit(60000))
        Finally
            If Running IsNot Nothing AndAlso Not Running.HasExited Then Running.Kill()
            X.Kill()
        End Try
        Assert.Equal({"2", "2", "3"}, File.ReadAllLines(Docs & "/MiniBook.frp"))
        ' The quit saved the open book as "MB Default.BPC", with a header ending in F3.
        Dim Saved As List(Of String) = BpcContents(Docs & "/MB Default.BPC")
        Assert.Equal("MB4Win V03F3", Saved(0))
        Assert.Contains("PMB0001", Saved)
        For Each Gone As String In {"MBAlbum", "MiniClip", "MiniUndo", "Export data"}
            Assert.False(Directory.Exists(Docs & "/" & Gone), Gone)
        Next
        ' MBtemp still exists, since GetFiles would throw otherwise, and it is empty.
        Assert.Empty(Directory.GetFiles(Docs & "/MBtemp"))
    End Sub
End Class
