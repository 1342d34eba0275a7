' Handles the form's menu, toolbar and page-navigation actions, plus export, sound playback and
' media conversion over a book held in shared state. Objects are kept in a grid of 100 slots per
' page: ObjIs gives each slot's type code, Suffix its file extension and ObjDt its data, and each
' object's file in ItemsPath is named "PMB" followed by 100*page+object. Seite tracks the shown
' spread, WhichWindow the current view and DrawBulle the playback mode. Two routines wait on flags
' set elsewhere by pumping messages: DoConversion waits on StatusMP3, set by the _lameShell Done
' and Canceled handlers, and PlayTeoSounds waits on DlgMovie.SndIsOver.
Imports Lame.UI
Partial Public Class Form1
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' MenuItem3 and toolbar button 7 both lead here.
    ''' </summary>
    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        DoMenuVueAnim()
    End Sub
    ''' <summary>
    ''' Lays the animation dialog over this form, builds its bitmaps, hides the view group named by
    ''' WhichWindow and records 4 as the current view.
    ''' </summary>
    Private Sub DoMenuVueAnim()
        Dim i As Integer
        Dim j As Integer
        Dim BackPaperBMP As Bitmap
        Dim g As Graphics
        DlgAnimation.Height = Me.Height
        DlgAnimation.Width = Me.Width
        DlgAnimation.Top = Me.Top
        DlgAnimation.Left = Me.Left
        DlgAnimation.Deckel.Width = DeckelWidth
        DlgAnimation.Deckel.Height = DeckelHeight
        ' Centering example: a dialog height of 600 with a Deckel of 400 gives a top of 100; the
        ' left also takes off 4 first, so widths 800 and 400 give (800-400-4)\2 = 198.
        DlgAnimation.Deckel.Top = (DlgAnimation.Height - DlgAnimation.Deckel.Height) \ 2
        DlgAnimation.Deckel.Left = (DlgAnimation.Width - DlgAnimation.Deckel.Width - 4) \ 2
        ' BackPap is filled from image 0 of ImgAnim, while AnimBack is only allocated here at the
        ' Deckel size.
        BackPap = New Bitmap(PabeierWidth, PabeierHeight)
        FillPicture(BackPap, DataForm.ImgAnim.Images(0))
        AnimBack = New Bitmap(DeckelWidth, DeckelHeight)
        ' This bitmap exists only to write M0's image to the "BackPaper" file in ItemsPath; it is
        ' disposed right after saving.
        BackPaperBMP = New Bitmap(PabeierWidth, PabeierHeight)
        FillPicture(BackPaperBMP, DataForm.M0.Image)
        BackPaperBMP.Save(ItemsPath & "BackPaper")
        BackPaperBMP.Dispose()
        ' Motiv is a fixed 64×64 bitmap with image 12 drawn at its origin.
        DlgAnimation.Motiv = New System.Drawing.Bitmap(64, 64)
        g = Graphics.FromImage(DlgAnimation.Motiv)
        g.DrawImage(DataForm.ImgAnim.Images(12), 0, 0)
        DlgAnimation.CanPap.BackgroundImage = DataForm.ImgAnim.Images(0)
        DlgAnimation.CanCov.BackgroundImage = DataForm.ImgAnim.Images(12)
        DlgAnimation.AnimSeite = 1
        ' LangRef entries hold one field per language, and field 1+Sprooch picks the current one.
        DlgAnimation.Text = nthfield(LangRef(140), 1 + Sprooch) + ": " + GlobalTitle
        CreateNewBackground()
        BookIsClosed = False
        DlgAnimation.ShowClosedLeft()
        DlgAnimation.Show()
        ' WhichWindow codes: 0 is the main form, 1 the global views, 2 the print views, 3 the A4
        ' views and 4 the animation; all five F0–F4 variants of a group are hidden.
        If WhichWindow = 0 Then MainForm.Hide()
        If WhichWindow = 1 Then
            F0GlobalVue.Hide()
            F1GlobalVue.Hide()
            F2GlobalVue.Hide()
            F3GlobalVue.Hide()
            F4GlobalVue.Hide()
        End If
        If WhichWindow = 2 Then
            F0PrintVue.Hide()
            F1PrintVue.Hide()
            F2PrintVue.Hide()
            F3PrintVue.Hide()
            F4PrintVue.Hide()
        End If
        If WhichWindow = 3 Then
            F0A4Vue.Hide()
            F1A4Vue.Hide()
            F2A4Vue.Hide()
            F3A4Vue.Hide()
            F4A4Vue.Hide()
        End If
        If WhichWindow = 4 Then DlgAnimation.Hide()
        WhichWindow = 4
    End Sub
    ''' <summary>
    ''' Rebuilds the "Export data" folder under DocPath from the book's object files, rewrites
    ''' rich-text objects into a binary layout, then packs the folder with Save4MacPc.
    ''' </summary>
    Private Sub MacPC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MacPC.Click
        Dim Page, Obj, J As Integer
        Dim TextColor As Color
        Dim aChar As Byte
        Dim myFile As Scripting.FileSystemObject
        myFile = New Scripting.FileSystemObjectClass
        If myFile.FolderExists(DocPath & "\Export data") Then
            ' Dir returns an empty string when nothing matches, so Kill runs only when the folder
            ' holds files.
            If Dir(DocPath & "\Export data\*.*") <> "" Then Kill(DocPath & "\Export data\*.*")
        Else
            myFile.CreateFolder(DocPath & "\Export data")
        End If
        MakeMBdataFromPMB0001()
        If myFile.FileExists(ItemsPath & "PMB0000.bmp") Then
            myFile.CopyFile(ItemsPath & "PMB0000.bmp", DocPath & "\Export data" & "\" & "PMB0000.bmp", True)
        End If
        ' File names use 100*Page+Obj; page 2, object 5 gives "PMB205" plus its suffix. Str$ puts
        ' a leading space before non-negative numbers, and LTrim$ strips it.
        For Page = 0 To MaxPage - 1
            For Obj = 0 To 99
                ' Types 1, 3, 10 and 14 are copied with their suffix, and type 14 also copies its
                ' companion "pict.bmp" file.
                If ObjIs(Page, Obj) = 1 Then
                    System.IO.File.Copy(ItemsPath & "PMB" & LTrim$(Str$(100 * Page + Obj)) & Suffix(Page, Obj), DocPath & "\Export data" & "\PMB" & LTrim$(Str$(100 * Page + Obj)) & Suffix(Page, Obj), True)
                End If
                If ObjIs(Page, Obj) = 10 Or ObjIs(Page, Obj) = 14 Then
                    System.IO.File.Copy(ItemsPath & "PMB" & LTrim$(Str$(100 * Page + Obj)) & Suffix(Page, Obj), DocPath & "\Export data" & "\PMB" & LTrim$(Str$(100 * Page + Obj)) & Suffix(Page, Obj), True)
                End If
                If ObjIs(Page, Obj) = 3 Then
                    System.IO.File.Copy(ItemsPath & "PMB" & LTrim$(Str$(100 * Page + Obj)) & Suffix(Page, Obj), DocPath & "\Export data" & "\PMB" & LTrim$(Str$(100 * Page + Obj)) & Suffix(Page, Obj), True)

                End If
                If ObjIs(Page, Obj) = 14 Then
                    System.IO.File.Copy(ItemsPath & "PMB" & LTrim$(Str$(100 * Page + Obj)) & "pict.bmp", DocPath & "\Export data" & "\PMB" & LTrim$(Str$(100 * Page + Obj)) & "pict.bmp", True)
                End If
            Next
        Next
        For Page = 0 To MaxPage - 1
            For Obj = 0 To 99
                ' Types 2 and 15 are loaded into the rich text box EdFM. They are written as a
                ' two-byte length, one byte per character, then one style record per position.
                If ObjIs(Page, Obj) = 2 Or ObjIs(Page, Obj) = 15 Then
                    MainForm.EdFM.Enabled = True
                    MainForm.EdFM.LoadFile(ItemsPath & "PMB" & LTrim$(Str$(100 * Page + Obj)))
                    Dim intFileNumber As Integer
                    Dim Ml As Integer
                    intFileNumber = FreeFile()
                    FileOpen(intFileNumber, DocPath & "\Export data" & "\PMB" & LTrim$(Str$(100 * Page + Obj)), OpenMode.Binary)
                    Ml = Len(MainForm.EdFM.Text)
                    ' The length goes high byte first: 300 characters give 1 then 44, so the
                    ' header holds lengths up to 65535.
                    aChar = Ml \ 256
                    FilePut(intFileNumber, aChar)
                    aChar = Ml Mod 256
                    FilePut(intFileNumber, aChar)
                    For J = 0 To Len(MainForm.EdFM.Text) - 1
                        ' Each character is read by selecting it, so the style properties read
                        ' later refer to that one character; a line feed (10) is written as 13.
                        MainForm.EdFM.SelectionStart = J
                        MainForm.EdFM.SelectionLength = 1
                        If Asc(MainForm.EdFM.SelectedText) = 10 Then aChar = 13 Else aChar = Asc(MainForm.EdFM.SelectedText)
                        ' Codes above 127 pass through a fixed substitution table, and codes not
                        ' listed are written unchanged.
                        If aChar > 127 Then
                            If aChar = 252 Then aChar = 159
                            If aChar = 232 Then aChar = 143
                            If aChar = 231 Then aChar = 141
                            If aChar = 233 Then aChar = 142
                            If aChar = 246 Then aChar = 154
                            If aChar = 224 Then aChar = 136
                            If aChar = 228 Then aChar = 138
                            If aChar = 196 Then aChar = 128
                            If aChar = 214 Then aChar = 133
                            If aChar = 220 Then aChar = 134
                            If aChar = 201 Then aChar = 131
                            If aChar = 234 Then aChar = 144
                            If aChar = 223 Then aChar = 167
                        End If
                        FilePut(intFileNumber, aChar)
                    Next
                    ' This loop runs to Len inclusive, so it writes one more style record than
                    ' there are characters.
                    For j = 0 To Len(MainForm.EdFM.Text)
                        Dim sch As String
                        MainForm.EdFM.SelectionStart = j
                        MainForm.EdFM.SelectionLength = 1
                        sch = MainForm.EdFM.SelectionFont.Name
                        Ml = Len(sch)
                        aChar = Ml \ 256
                        FilePut(intFileNumber, aChar)
                        aChar = Ml Mod 256
                        FilePut(intFileNumber, aChar)
                        Dim aString As String = sch
                        ' In binary mode FilePut writes a String's characters without a length
                        ' prefix, which is why the length bytes precede it.
                        FilePut(intFileNumber, aString)
                        ' The size is scaled by 4/3 with integer division: 12 gives 16, and 10.5
                        ' gives 42\3 = 14.
                        Ml = 4 * MainForm.EdFM.SelectionFont.Size \ 3
                        aChar = Ml \ 256
                        FilePut(intFileNumber, aChar)
                        aChar = Ml Mod 256
                        FilePut(intFileNumber, aChar)
                        TextColor = MainForm.EdFM.SelectionColor
                        aChar = TextColor.R
                        FilePut(intFileNumber, aChar)
                        aChar = TextColor.G
                        FilePut(intFileNumber, aChar)
                        aChar = TextColor.B
                        FilePut(intFileNumber, aChar)
                        If MainForm.EdFM.SelectionFont.Bold Then aChar = 1 Else aChar = 0
                        FilePut(intFileNumber, aChar)
                        If MainForm.EdFM.SelectionFont.Italic Then aChar = 1 Else aChar = 0
                        FilePut(intFileNumber, aChar)
                        If MainForm.EdFM.SelectionFont.Underline Then aChar = 1 Else aChar = 0
                        FilePut(intFileNumber, aChar)
                        aChar = 0
                        ' Superscript (positive offset) and subscript (negative offset) are
                        ' separate flag bytes, each 0 or 1.
                        If MainForm.EdFM.SelectionCharOffset > 0 Then aChar = 1
                        FilePut(intFileNumber, aChar)
                        aChar = 0
                        If MainForm.EdFM.SelectionCharOffset < 0 Then aChar = 1
                        FilePut(intFileNumber, aChar)
                        aChar = 0
                        ' Alignment codes are left 1, center 2 and right 3, and the byte is
                        ' written three times.
                        If MainForm.EdFM.SelectionAlignment = HorizontalAlignment.Left Then aChar = 1
                        If MainForm.EdFM.SelectionAlignment = HorizontalAlignment.Right Then aChar = 3
                        If MainForm.EdFM.SelectionAlignment = HorizontalAlignment.Center Then aChar = 2
                        FilePut(intFileNumber, aChar)
                        FilePut(intFileNumber, aChar)
                        FilePut(intFileNumber, aChar)
                    Next
                    FileClose(intFileNumber)
                    MainForm.EdFM.Enabled = False
                End If
            Next
        Next
        ' The default name is the same LangRef(39) text that TBmenu treats as the untitled title.
        ' Cancelling leaves the filled export folder in place.
        SaveFileDlg.Filter = "MiniBook (*.MPC)|*.MPC"
        SaveFileDlg.FileName = nthfield(LangRef(39), Sprooch + 1)
        If SaveFileDlg.ShowDialog() <> DialogResult.OK Then Exit Sub
        Dim FNa As String
        FNa = SaveFileDlg.FileName
        If FNa <> "" Then
            ' The header strings differ only in the F digit matching WhatMiniBook; values other
            ' than 0 to 4 write nothing.
            If WhatMiniBook = 0 Then Save4MacPc(DocPath & "\Export data", FNa, "MB MacPC F0 Data v04")
            If WhatMiniBook = 1 Then Save4MacPc(DocPath & "\Export data", FNa, "MB MacPC F1 Data v04")
            If WhatMiniBook = 2 Then Save4MacPc(DocPath & "\Export data", FNa, "MB MacPC F2 Data v04")
            If WhatMiniBook = 3 Then Save4MacPc(DocPath & "\Export data", FNa, "MB MacPC F3 Data v04")
            If WhatMiniBook = 4 Then Save4MacPc(DocPath & "\Export data", FNa, "MB MacPC F4 Data v04")
        End If
    End Sub
    ''' <summary>
    ''' Plays the type-14 sounds of the selected page in the order of the number in field 1 of their
    ''' ObjDt, waiting for each to end.
    ''' </summary>
    Private Sub PlayTeoSounds()
        Dim thisSnd As Integer
        Dim ToAnim As Integer
        Dim red As Graphics
        Dim NextBild As Bitmap
        Dim i As Integer
        Dim zx As Integer
        Dim ci As Integer
        SelPage = SelectedPage()
        ' ToAnim ends as the type-14 count plus one, so thisSnd runs from 1 to that count. With
        ' three sounds numbered 1, 2 and 5, the one numbered 5 is never played.
        ToAnim = 1
        For ci = 0 To 99
            If ObjIs(SelPage - 1, ci) = 14 Then
                ToAnim = ToAnim + 1
            End If
        Next
        ' DrawBulle 0 only plays and 1 also marks the playing object; any other value plays
        ' nothing.
        If DrawBulle = 0 Or DrawBulle = 1 Then
            For thisSnd = 1 To ToAnim - 1
                For ci = 0 To 99
                    If ObjIs(SelPage - 1, ci) = 14 And Val(nthfield(ObjDt(SelPage - 1, ci), 1)) = thisSnd Then
                        If DrawBulle = 1 Then
                            ' Marks which object plays for MainAffichePages: object 7 gives 800.
                            ' It goes back to 1 after the sound ends.
                            DrawBulle = 100 * ci + 100
                            MainAffichePages()
                        End If
                        MCIwave.Command = "Close"
                        DlgMovie.MP.FileName = ""
                        DlgMovie.MP.FileName = ItemsPath & "PMB" & LTrim$(Str$(100 * (SelPage - 1) + ci)) & Suffix(SelPage - 1, ci)
                        DlgMovie.SndIsOver = False
                        DlgMovie.MP.Play()
                        ' This busy-waits while pumping messages until DlgMovie sets SndIsOver.
                        Do
                            Application.DoEvents()
                        Loop While Not DlgMovie.SndIsOver
                        ' Setting ci to 99 ends the inner loop after Next, so only the first
                        ' object carrying a given number is played.
                        ci = 99
                        If DrawBulle <> 0 Then DrawBulle = 1
                    End If
                Next
            Next
        End If
    End Sub
    Private Sub MenuItem7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem7.Click
        DoMenuVueTeo()
    End Sub
    ''' <summary>
    ''' Fits DlgTeoSound to this form's bounds and prepares it in order (InitSounds, NextSound,
    ''' UpdateSnds, RecalcScbMax) before showing it. This form and DlgEdit are hidden meanwhile.
    ''' </summary>
    Private Sub DoMenuVueTeo()
        SelPage = SelectedPage()
        InitDlgEdit(Me.Top, Me.Left, Me.Width, Me.Height)
        Me.Hide()
        DlgEdit.Hide()
        DlgTeoSound.Top = Me.Top
        DlgTeoSound.Left = Me.Left
        DlgTeoSound.Width = Me.Width
        DlgTeoSound.Height = Me.Height
        DlgTeoSound.InitSounds()
        DlgTeoSound.NextSound()
        DlgTeoSound.UpdateSnds()
        DlgTeoSound.RecalcScbMax()
        DlgTeoSound.Show()
    End Sub
    Private Sub Form1_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
    End Sub
    Private Sub _lameShell_Done() Handles _lameShell.Done
        ' "Done" is the only value that ends DoConversion's wait loop; Canceled sets it too.
        StatusMP3 = "Done"

    End Sub
    Private Sub _lameShell_Canceled() Handles _lameShell.Canceled
        StatusMP3 = "Done"
        DlgWait.ProgressBar1.Value = 0
    End Sub
    ''' <summary>
    ''' When FrameMax changes, Value is zeroed before the new Maximum is set, so the current frame
    ''' is first shown on the next event.
    ''' </summary>
    Private Sub _lameShell_Progress(ByRef Progress As Lame.UI.LameProgress) Handles _lameShell.Progress
        If DlgWait.ProgressBar1.Maximum <> Progress.FrameMax Then
            DlgWait.ProgressBar1.Value = 0
            DlgWait.ProgressBar1.Maximum = Progress.FrameMax
        Else
            DlgWait.ProgressBar1.Value = Progress.FrameCurrent
        End If
    End Sub
    Private Sub _lameShell_IgnoredLine(ByVal Line As String) Handles _lameShell.IgnoredLine

    End Sub
    ''' <summary>
    ''' Over pages 0 to 23, re-saves non-JPEG images larger than the page paper as JPEG and encodes
    ''' WAV sounds of types 10 and 14 to MP3 with "--preset voice". Suffix is updated and each
    ''' source file is deleted.
    ''' </summary>
    Public Sub DoConversion()
        Dim Page As Integer
        Dim Obj As Integer
        For Page = 0 To 23
            For Obj = 0 To 99
                If ObjIs(Page, Obj) = 1 Then
                    ' UCase on both sides makes the extension test case-insensitive.
                    If UCase$(Suffix(Page, Obj)) <> UCase$(".jpg") Then
                        Dim BackFileName As String
                        Dim Img1 As Image
                        BackFileName = ""
                        Img1 = Image.FromFile(ItemsPath & "PMB" & LTrim$(Str$(100 * Page + Obj)) & Suffix(Page, Obj))
                        If Img1.Width > PabeierWidth Or Img1.Height > PabeierHeight Then
                            BackFileName = ItemsPath & "PMB" & LTrim$(Str$(100 * Page + Obj)) & Suffix(Page, Obj)
                            Img1.Save(ItemsPath & "PMB" & LTrim$(Str$(100 * Page + Obj)) & ".jpg", Drawing.Imaging.ImageFormat.Jpeg)
                            Suffix(Page, Obj) = ".jpg"
                        End If
                        ' Image.FromFile keeps its file open until disposed, so the delete must
                        ' come after Dispose.
                        Img1.Dispose()
                        If BackFileName <> "" Then System.IO.File.Delete(BackFileName)
                    End If
                End If

                If ObjIs(Page, Obj) = 10 Or ObjIs(Page, Obj) = 14 Then
                    If System.IO.File.Exists(ItemsPath & "PMB" & LTrim$(Str$(100 * Page + Obj)) & ".WAV") Then
                        ' StatusMP3 is cleared before Start so that an earlier "Done" cannot end
                        ' the wait at once.
                        StatusMP3 = ""
                        _lameShell.InFile = ItemsPath & "PMB" & LTrim$(Str$(100 * Page + Obj)) & ".WAV"
                        _lameShell.OutFile = ItemsPath & "PMB" & LTrim$(Str$(100 * Page + Obj)) & ".MP3"
                        _lameShell.Options = "--preset voice"
                        ' When Start returns False, the WAV file and its suffix stay as they were.
                        If _lameShell.Start Then
                            Do
                                Application.DoEvents()
                            Loop While StatusMP3 <> "Done"
                            ' The WAV file is deleted only after a WaitFor(500) pause that follows
                            ' "Done".
                            WaitFor(500)
                            System.IO.File.Delete(ItemsPath & "PMB" & LTrim$(Str$(100 * Page + Obj)) & ".WAV")
                            Suffix(Page, Obj) = ".mp3"
                        End If
                    End If
                End If
            Next
        Next
        ' The shell is cancelled once after every page has been processed.
        _lameShell.Cancel()

    End Sub

    Private Sub TBmenu_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles TBmenu.ButtonClick

        Dim ich As Integer
        ' Each button index maps to the same routine as its menu item.
        ich = TBmenu.Buttons.IndexOf(e.Button)
        If ich = 0 Then DoMenuNew()
        If ich = 1 Then DoMenuOpen()
        If ich = 2 Then
            ' While the title is still the default untitled name, SavePath is cleared before
            ' DoMenuSave.
            If GlobalTitle = nthfield(LangRef(39), Sprooch + 1) Then SavePath = ""
            DoMenuSave()
        End If
        If ich = 3 Then DoMenuPrint()
        If ich = 4 Then DoMenuVueA4()
        If ich = 5 Then DoMenuVueGlobale()
        If ich = 6 Then DoMenuVuePrint()
        If ich = 7 Then DoMenuVueAnim()
        If ich = 8 Then DoMenuVueTeo()
        If ich = 9 Then DoMenuVueAlbum()
        ' The OK/Cancel answer is passed on, and QuitMiniBook acts on it.
        If ich = 10 Then QuitMiniBook(MsgBox(nthfield(LangRef(249), Sprooch + 1), MsgBoxStyle.Question + MsgBoxStyle.OkCancel, nthfield(LangRef(11), Sprooch + 1)))

    End Sub
    Private Sub PBoxTeoPopUp_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PBoxTeoPopUp.MouseDown
        ' Pop-up bands by Y: 0 to 24 plays with DrawBulle 0, and 25 to 50 plays with marking. From
        ' 51 on, DrawBulle is set to 2 and pages are redrawn without sound.
        PBoxTeoPopUp.Visible = False
        If e.Y < 25 Then
            DrawBulle = 0
            PlayTeoSounds()
        End If
        If e.Y > 24 And e.Y < 51 Then
            DrawBulle = 1
            PlayTeoSounds()
        End If
        If e.Y > 50 Then
            DrawBulle = 2
            MainAffichePages()
        End If
    End Sub
    ' The pop-up opens beside the Teo button; its MouseDown then does the chosen job.
    Private Sub BvbLaunchTeo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BvbLaunchTeo.Click
        ' The pop-up's right edge meets the button's left edge.
        PBoxTeoPopUp.Left = BvbLaunchTeo.Left - PBoxTeoPopUp.Width
        PBoxTeoPopUp.Top = BvbLaunchTeo.Top
        PBoxTeoPopUp.Cursor = curTeoPop
        PBoxTeoPopUp.Visible = True
    End Sub
    Private Sub Form1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
    End Sub
    Private Sub BvbRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BvbRight.Click
        ' Every navigation handler first closes MCI playback, clears the player file and drops
        ' UndoFlag.
        MCIwave.Command = "Close"
        DlgMovie.MP.FileName = ""
        UndoFlag = False
        DoGoRight()
    End Sub
    ''' <summary>
    ''' Seite is the left page of the spread: page 1 stands alone, then pairs 2-3, 4-5 and so on.
    ''' Stepping from 1 gives 3, corrected to 2. With MaxPage 10, Seite 8 gives 10, above 9, so page
    ''' 10 shows alone and the right buttons hide.
    ''' </summary>
    Private Sub DoGoRight()
        If BvbRight.Visible Then
            Seite = Seite + 2
            If Seite = 3 Then Seite = 2
            If Seite > MaxPage - 1 Then
                Seite = MaxPage
                CanM0.Visible = True
                Rec0.Visible = True
                CanM1.Visible = False
                Rec1.Visible = False
                BvbLeft.Visible = True
                BvbLeftMin.Visible = True
                BvbRight.Visible = False
                BvbRightMax.Visible = False
                If Rec0.Width = CanM0.Width Then Selector(0)
                StTSeit0.Text = nthfield(LangRef(21), Sprooch + 1) + Str$(Seite)
                StTSeit1.Text = ""
            Else
                CanM0.Visible = True
                CanM1.Visible = True
                Rec0.Visible = True
                Rec1.Visible = True
                BvbLeft.Visible = True
                BvbLeftMin.Visible = True
                BvbRight.Visible = True
                BvbRightMax.Visible = True
                StTSeit0.Text = nthfield(LangRef(21), Sprooch + 1) + Str$(Seite)
                StTSeit1.Text = nthfield(LangRef(21), Sprooch + 1) + Str$(Seite + 1)
            End If
            MainAffichePages()
            ' The Teo button is placed again for the canvas of the selected page.
            ShowHideTeo(SelectedIndex())
        End If
    End Sub
    Private Sub BvbLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BvbLeft.Click
        MCIwave.Command = "Close"
        DlgMovie.MP.FileName = ""
        UndoFlag = False
        DoGoleft()
    End Sub
    Private Sub BvbLeftMin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BvbLeftMin.Click
        MCIwave.Command = "Close"
        DlgMovie.MP.FileName = ""
        UndoFlag = False
        ' Page 1 stands alone, as InitMain shows it.
        InitMain()
    End Sub
    Private Sub BvbRightMax_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BvbRightMax.Click
        MCIwave.Command = "Close"
        DlgMovie.MP.FileName = ""
        UndoFlag = False
        ' Two pages on from MaxPage - 1 is past the last pair, where DoGoRight shows the last page alone.
        Seite = MaxPage - 1
        DoGoRight()
    End Sub
    Private Sub DoGoleft()
        If BvbLeft.Visible Then
            ' Pages go back two at a time; from 2 the previous position is page 1, which stands
            ' alone, as InitMain shows it.
            Seite = Seite - 2
            ' Example: Seite 4 becomes 2 and shows the pair 2-3, while Seite 2 becomes 0 and falls
            ' back to InitMain.
            If Seite < 2 Then
                InitMain()
            Else
                CanM0.Visible = True
                CanM1.Visible = True
                Rec0.Visible = True
                Rec1.Visible = True
                BvbLeft.Visible = True
                BvbLeftMin.Visible = True
                BvbRight.Visible = True
                BvbRightMax.Visible = True
                StTSeit0.Text = nthfield(LangRef(21), Sprooch + 1) + Str$(Seite)
                StTSeit1.Text = nthfield(LangRef(21), Sprooch + 1) + Str$(Seite + 1)
                MainAffichePages()
                ShowHideTeo(SelectedIndex())
            End If
        End If
    End Sub
    ' The Teo button stands above the page of canvas Index when that page holds Teo sounds; the
    ' pop-up is closed either way.
    Public Sub ShowHideTeo(ByVal Index As Integer)
        Dim Page, Obj As Integer
        Dim Canvas As PictureBox
        ' Page is zero-based: Seite 4 with Index 1 gives slot row 4. When Seite is 1, row 0 is
        ' used whatever the Index.
        Page = Seite + Index - 1
        If Seite = 1 Then Page = 0
        ' Any Index other than 0 selects CanM1.
        If Index = 0 Then Canvas = CanM0 Else Canvas = CanM1
        PBoxTeoPopUp.Visible = False
        BvbLaunchTeo.Visible = False
        For Obj = 0 To 99
            If ObjIs(Page, Obj) = 14 Then
                ' The button sits at the canvas's top-right corner, 2 pixels down; one type-14
                ' object is enough, so the search stops.
                BvbLaunchTeo.Left = Canvas.Left + Canvas.Width - BvbLaunchTeo.Width
                BvbLaunchTeo.Top = 2
                BvbLaunchTeo.Visible = True
                Exit For
            End If
        Next
    End Sub

End Class
