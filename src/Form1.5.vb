Imports AxMCI
Imports Scripting
Imports System.Drawing.Printing
Imports System.IO

Partial Public Class Form1

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles a press on either page canvas: it selects that canvas, redraws, and then hit-tests
    ''' the 100 object slots of the selected page. A press on a type 14 object's 9-pixel frame opens
    ''' its bubble, a press inside an object of type 3, 10, 11 or 14 runs that object, and a press
    ''' on empty space arms Timer1 to start a drag.
    ''' </summary>
    Private Sub CanM0_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CanM1.MouseDown, CanM0.MouseDown

        Dim Offs As Integer
        Dim i2 As Integer, i4 As Integer
        Dim a As String
        Dim IBulle As Boolean
        Dim Jfond As Integer
        Dim CanIndex As Integer

        PBoxTeoPopUp.Visible = False

        'affecte le canvas sur lequel est engage 'Down'
        CanIndex = GetCanvasIndex(sender, "CanM", 1)
        ' Selection and the pop-up state change before anything else, so the redraw below and
        ' every later SelectedPage() call refer to the pressed canvas.
        Selector(CanIndex)
        ShowHideTeo(CanIndex)

        ' Zero means no bubble is shown; this press clears any bubble opened before and sets a new
        ' one only if the frame test below hits.
        DrawBulle = 0

        MainAffichePages()

        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            ' A right press only records the page, so the context menu that follows works on it;
            ' no hit test or drag is started.
            SelPage = SelectedPage()
            Exit Sub
        End If

        'affecte le canvas sur lequel est engage 'Down'
        Selector(GetCanvasIndex(sender, "CanM", 1))

        'calcule s'il y a un objet sous la 'souris'
        Jfond = SelectedPage() - 1
        'par defaut, code du fond pas trouve
        Offs = -1

        '****** BULLE
        '******
        IBulle = False
        ' Setting i4 to 99 inside the loop ends it after the current slot, because Next then moves
        ' it to 100, so the first matching slot wins.
        For i4 = 0 To 99
            ' Only type 14 objects ("wave" in the handling below) have a bubble frame to test.
            If ObjIs(Jfond, i4) = 14 Then
                ' Each test accepts one 9-pixel band just outside the object rectangle: left,
                ' right, top, bottom. For X0=50, X1=150 a press at X=45 falls in the left band,
                ' while X=100 is inside the rectangle and falls in none.
                If e.X > ObjX0(Jfond, i4) - 9 And e.X < ObjX0(Jfond, i4) And e.Y > ObjY0(Jfond, i4) - 9 And e.Y < ObjY1(Jfond, i4) + 9 Then IBulle = True
                If e.X > ObjX1(Jfond, i4) And e.X < ObjX1(Jfond, i4) + 9 And e.Y > ObjY0(Jfond, i4) - 9 And e.Y < ObjY1(Jfond, i4) + 9 Then IBulle = True
                If e.X > ObjX0(Jfond, i4) - 9 And e.X < ObjX1(Jfond, i4) + 9 And e.Y > ObjY0(Jfond, i4) - 9 And e.Y < ObjY0(Jfond, i4) Then IBulle = True
                If e.X > ObjX0(Jfond, i4) - 9 And e.X < ObjX1(Jfond, i4) + 9 And e.Y > ObjY1(Jfond, i4) And e.Y < ObjY1(Jfond, i4) + 9 Then IBulle = True
                If IBulle Then
                    ' The second field of the object's data names another slot on the same page,
                    ' and a bubble opens only when that slot's data is exactly "1".
                    i2 = Val(nthfield(ObjDt(Jfond, i4), 2))
                    If ObjDt(Jfond, i2) = "1" Then
                        ' Stores slot plus one, times 100, so slot 0 gives 100 and slot 3 gives
                        ' 400; the value is never 0, which stays reserved for no bubble.
                        DrawBulle = 100 * i4 + 100
                        MainAffichePages()
                    Else
                        IBulle = False
                    End If

                    i4 = 99

                End If
            End If

            If Not IBulle Then
                ' Types 3, 10, 11 and 14 are the only ones that react to a press inside their
                ' rectangle; the borders themselves are excluded by the strict comparisons.
                If ObjIs(Jfond, i4) = 3 Or ObjIs(Jfond, i4) = 10 Or ObjIs(Jfond, i4) = 11 Or ObjIs(Jfond, i4) = 14 Then
                    If e.X > ObjX0(Jfond, i4) And e.X < ObjX1(Jfond, i4) And e.Y > ObjY0(Jfond, i4) And e.Y < ObjY1(Jfond, i4) Then
                        Offs = i4
                        i4 = 99
                    End If
                End If
            End If

        Next i4

        'si pas d'object sous la souris, 
        If Not IBulle Then
            ' Empty space on the canvas: the press becomes a possible drag. MouseWasUp cleared
            ' here lets CanM0_DragDrop accept the drop, and DragSourcePage lets it ignore a drop
            ' back onto the same page.
            If Offs = -1 Then
                'commencer timer pour d'evantuelles operations de drag & drop
                MouseWasUp = False
                TimerIndex = CanIndex
                DragSourcePage = SelectedPage()
                Timer1.Enabled = True
                UndoFlag = False
            Else
                '****** wave
                '******
                If ObjIs(Jfond, Offs) = 14 Then
                    If e.X > ObjX0(Jfond, Offs) And e.X < ObjX1(Jfond, Offs) And e.Y > ObjY0(Jfond, Offs) And e.Y < ObjY1(Jfond, Offs) Then
                        ' The MCI wave device is closed before the media player starts the sound.
                        MCIwave.Command = "Close"
                        DlgMovie.MP.FileName = ""
                        ' Item files are named by page times 100 plus slot: page index 1, slot 5
                        ' gives "PMB105" plus the stored suffix. LTrim drops the leading space Str
                        ' puts before a positive number.
                        DlgMovie.MP.FileName = ItemsPath & "PMB" & LTrim(Str(100 * Jfond + Offs)) & Suffix(Jfond, Offs)
                        DlgMovie.MP.Play()
                        i4 = 99
                    End If
                Else
                    '****** video, animation
                    '******
                    If ObjIs(Jfond, Offs) = 3 Then
                        DlgMovie.MP.FileName = ItemsPath & "PMB" & LTrim(Str(100 * Jfond + Offs)) & Suffix(Jfond, Offs)
                        a = ObjDt(Jfond, Offs)
                        ' A zero in field 4 of the object data shows the movie centred over the
                        ' main window at the size held in fields 6 and 7; any other value lays it
                        ' exactly over the object's rectangle on the canvas.
                        If Val(nthfield(a, 4)) = 0 Then
                            DlgMovie.MP.Width = Val(nthfield(a, 6))
                            DlgMovie.MP.Height = Val(nthfield(a, 7))
                            DlgMovie.Width = DlgMovie.MP.Width
                            DlgMovie.Height = DlgMovie.MP.Height
                            DlgMovie.Left = (MainForm.Left + (MainForm.Width - DlgMovie.Width) / 2)
                            DlgMovie.Top = (MainForm.Top + 42 + (MainForm.Height - DlgMovie.Height) / 2)
                            DlgMovie.MP.ShowTracker = False
                            DlgMovie.MP.ShowStatusBar = False
                            DlgMovie.MP.ShowPositionControls = False
                            DlgMovie.MP.ShowGotoBar = False
                            DlgMovie.MP.ShowControls = False
                            DlgMovie.Show()
                            DlgMovie.MP.Play()
                        Else
                            ' Object corners are inclusive, so X0=10, X1=109 gives a width of 100.
                            DlgMovie.MP.Width = ObjX1(Jfond, Offs) - ObjX0(Jfond, Offs) + 1
                            DlgMovie.MP.Height = ObjY1(Jfond, Offs) - ObjY0(Jfond, Offs) + 1
                            DlgMovie.Width = DlgMovie.MP.Width
                            DlgMovie.Height = DlgMovie.MP.Height
                            DlgMovie.Left = (MainForm.Left + PanMain.Left + WhichCan(CanIndex).Left + ObjX0(Jfond, Offs))
                            DlgMovie.Top = MainForm.Top + 42 + PanMain.Top + CanM0.Top + ObjY0(Jfond, Offs)
                            DlgMovie.MP.ShowTracker = False
                            DlgMovie.MP.ShowStatusBar = False
                            DlgMovie.MP.ShowPositionControls = False
                            DlgMovie.MP.ShowGotoBar = False
                            DlgMovie.MP.ShowControls = False
                            DlgMovie.Show()
                            DlgMovie.MP.Play()
                        End If
                    End If
                    '****** *.des, *htm, *ftp
                    '******
                    If ObjIs(Jfond, Offs) = 11 Then
                        a = ObjDt(Jfond, Offs)
                        ' ftp and http addresses are recognised case-insensitively through UCase
                        ' and handed to the system to open; any other text is opened only when it
                        ' names an existing file.
                        If Len(a) > 5 And UCase(Strings.Left(a, 6)) = "FTP://" Then
                            System.Diagnostics.Process.Start(ObjDt(Jfond, Offs))
                        Else
                            If Len(a) > 6 And UCase(Strings.Left(a, 7)) = "HTTP://" Then
                                System.Diagnostics.Process.Start(ObjDt(Jfond, Offs))
                            Else
                                If File.Exists(a) Then
                                    System.Diagnostics.Process.Start(ObjDt(Jfond, Offs))
                                End If
                            End If
                        End If
                    End If
                    '****** mov
                    '******
                    If ObjIs(Jfond, Offs) = 10 Then
                        DlgMovie.MP.FileName = ItemsPath & "PMB" & LTrim(Str(100 * Jfond + Offs)) & Suffix(Jfond, Offs)
                        DlgMovie.MP.Play()
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Centres the form on the primary screen every time it is activated, then opens a book if an
    ''' OpenDoc marker file is waiting in DocPath.
    ''' </summary>
    Private Sub Form1_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Dim DH As Integer
        Dim MyFso As New Scripting.FileSystemObject
        Dim S1 As String, S2 As String

        'positionner la fenetre sur le centre de l'ecran
        Left = (Screen.PrimaryScreen.Bounds.Width - Width) \ 2
        Top = (Screen.PrimaryScreen.Bounds.Height - Height) \ 2

        MyFso = CreateObject("Scripting.FileSystemObject")
        If MyFso.FileExists(DocPath & "\OpenDoc") Then
            DH = FreeFile()
            FileOpen(DH, DocPath & "\OpenDoc", OpenMode.Binary)
            ' Only the first line of the marker is read, and the marker is deleted right after, so
            ' later activations do not load the same book again.
            S2 = ExtractString(LineInput(DH))
            FileClose(DH)
            Kill(DocPath & "\OpenDoc")
            'isoler Titre
            S1 = Strings.Right(S2, Len(S2) - InStrRev(S2, "\"))
            Call LoadMiniBook(S2, S1)
            InitMain()
        End If
        ' Runs on every activation, whether a book was loaded or not.
        ShowHideTeo(SelectedIndex())
    End Sub

    ''' <summary>
    ''' A double click opens the edit dialog for the pressed page, placed over the main window's
    ''' bounds, and hides the main window while the dialog is in use.
    ''' </summary>
    Private Sub CanM0_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles CanM1.DoubleClick, CanM0.DoubleClick
        'affecte le canvas sur lequel est engage 'Down()'
        Selector(GetCanvasIndex(sender, "CanM", 1))

        SelPage = SelectedPage()
        InitDlgEdit(Top, Left, Width, Height)

        Hide()
    End Sub


    Private Sub mnuPageSetup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPageSetup.Click
        ' Book types 0, 2 and 3 print portrait and types 1 and 4 landscape; the margin values, in
        ' hundredths of an inch, are mirrored between the two orientations.
        If WhatMiniBook = 0 Or WhatMiniBook = 2 Or WhatMiniBook = 3 Then
            'portrait
            PrintDoc.DefaultPageSettings.Landscape = False
            PrintDoc.DefaultPageSettings.Margins.Left = 1
            PrintDoc.DefaultPageSettings.Margins.Top = 1
            PrintDoc.DefaultPageSettings.Margins.Bottom = 3
            PrintDoc.DefaultPageSettings.Margins.Right = 3
        Else
            'landscape
            PrintDoc.DefaultPageSettings.Landscape = True
            PrintDoc.DefaultPageSettings.Margins.Left = 3
            PrintDoc.DefaultPageSettings.Margins.Top = 3
            PrintDoc.DefaultPageSettings.Margins.Bottom = 1
            PrintDoc.DefaultPageSettings.Margins.Right = 1
        End If

        PageSetupDialog.ShowDialog()

    End Sub

    Private Sub mnuPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPrint.Click
        DoMenuPrint()
    End Sub

    Private Sub DoMenuPrint()

        ' Print2Printer stays True only while the modal print dialog is open, so code that checks
        ' it can tell printing apart from drawing to the screen.
        Print2Printer = True

        DlgDruckenF0.ShowDialog()

        Print2Printer = False

    End Sub

    ' True while the back side of the sheet prints.
    Private PrintBack As Boolean
    ''' <summary>
    ''' Each PrintDoc.Print() prints sheet ActivePrintPage: its front side, then its back side,
    ''' scaled to the margins, the pages in the cells FrmPageVue.SheetCell gives them.
    ''' </summary>
    Private Sub PrintDoc_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDoc.PrintPage
        Dim c, col, row, page, ob, xx, yy, x0, y0, First As Integer
        Dim Rows As Integer = FrmPageVue.SheetRows(WhatMiniBook)
        ' One scale fits two cells across and Rows cells down into the margins. With margins of
        ' 800 by 1000, MaxPrWidth 400, MaxPrHeight 300 and Rows 2, k is Min(800/800, 1000/600) =
        ' 1.
        Dim k As Single = Math.Min(e.MarginBounds.Width / (2 * MaxPrWidth), e.MarginBounds.Height / (Rows * MaxPrHeight))
        Dim g As Graphics = e.Graphics
        g.TranslateTransform(e.MarginBounds.Left, e.MarginBounds.Top)
        g.ScaleTransform(k, k)
        ' The back side holds the second half of the sheet's cells. The print dialog's Back page
        ' prints it alone, its Front page the front alone.
        If DlgDruckenF0.RobRV1.Checked Then PrintBack = True
        ' First starts at 0 as declared, so the front side uses cells 0 to 2*Rows-1 and the back
        ' side uses the cells after them.
        If PrintBack Then First = 2 * Rows
        For c = First To First + 2 * Rows - 1
            FrmPageVue.SheetCell(WhatMiniBook, c, col, row)
            ' An even column is placed on the left and an odd column on the right; the row gives
            ' the vertical offset in unscaled units.
            x0 = (col Mod 2) * MaxPrWidth : y0 = row * MaxPrHeight
            ' Zero-based page index; pages past MaxPage stay blank.
            page = ActivePrintPage * 4 * Rows + c
            If page < MaxPage Then
                ' Clipping keeps the background tiles and objects from spilling into the
                ' neighbouring cell.
                g.SetClip(New Rectangle(x0, y0, MaxPrWidth, MaxPrHeight))
                ' As Draw2Pict: background, objects in slot order, then header and footer.
                If DrawBackground Then
                    LoadBackgroundPattern()
                    For yy = 0 To MaxPrHeight - 4 Step BackgroundPattern.Height
                        For xx = 0 To MaxPrWidth Step BackgroundPattern.Width
                            g.DrawImage(BackgroundPattern, x0 + xx, y0 + yy, BackgroundPattern.Width, BackgroundPattern.Height)
                        Next xx
                    Next yy
                End If
                For ob = 0 To 99
                    If ObjIs(page, ob) <> 0 Then Drawobject(g, x0, y0, page, ob)
                Next ob
                DrawHF(g, x0, y0, page)
            End If
        Next c
        ' After the front, PrintBack becomes True unless Front-only is chosen, and HasMorePages
        ' raises this event again for the back. After the back it becomes False and the job ends.
        ' Back-only starts True and ends after one pass.
        PrintBack = Not PrintBack And Not DlgDruckenF0.RobRV0.Checked
        e.HasMorePages = PrintBack
    End Sub

    Private Sub mnuNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuNew.Click
        DoMenuNew()
    End Sub

    ''' <summary>
    ''' Asks for a new book's page count, type and name. On confirmation it resets all header,
    ''' footer and object data, empties the items folder, saves the empty book and redraws every
    ''' page.
    ''' </summary>
    Private Sub DoMenuNew()

        Dim MyFso As Scripting.FileSystemObject
        Dim i As Integer, ii As Integer

        MyFso = New Scripting.FileSystemObject

        ' Dialog texts come from the LangRef entries, taking the field that matches the current
        ' language Sprooch.
        DlgNew.Text = nthfield(LangRef(77), Sprooch + 1)
        DlgNew.GrB1.Text = nthfield(LangRef(102), Sprooch + 1) + ":"
        DlgNew.StT1.Text = nthfield(LangRef(78), Sprooch + 1) + ":"
        DlgNew.CmdCancel.Text = nthfield(LangRef(24), Sprooch + 1)

        DlgNew.EdfName.Text = ""
        DlgNew.ShowDialog()

        If Not DlgNew.cancelled Then

            MaxPage = Val(DlgNew.CBox.Text)
            If DlgNew.RoB1.Checked = True Then WhatMiniBook = 0
            If DlgNew.RoB2.Checked = True Then WhatMiniBook = 2
            If DlgNew.RoB3.Checked = True Then WhatMiniBook = 3
            ' The radio buttons do not follow the type numbers: RoB4 gives type 1 and RoB5 gives
            ' type 4.
            If DlgNew.RoB4.Checked = True Then WhatMiniBook = 1
            If DlgNew.RoB5.Checked = True Then WhatMiniBook = 4

            'remise a zero (par defaut) des variables liees au mini-book
            For i = 0 To 23
                Header(i) = ""
                Footer(i) = ""
                HeaderF(i) = 0
                FooterF(i) = 0
            Next i

            'remise a zero (par defaut) des variables liees aux pages
            For i = 0 To 23
                For ii = 0 To 99
                    ObjX0(i, ii) = 0
                    ObjY0(i, ii) = 0
                    ObjX1(i, ii) = 0
                    ObjY1(i, ii) = 0
                    ObjIs(i, ii) = 0
                    ObjDt(i, ii) = ""
                    Suffix(i, ii) = ""
                Next ii
            Next i

            'creer image background
            BackNT = New Bitmap(MaxPrWidth, MaxPrHeight)
            BackNTBox.Image = BackNT

            'videer kabinet
            MyFso = CreateObject("Scripting.FileSystemObject")
            If MyFso.FolderExists(FolderPath) Then
                ' The Dir check keeps Kill from being called when the folder has no files, since
                ' Kill raises an error when nothing matches.
                If Dir(FolderPath & "\" & "*.*") <> "" Then
                    Kill(FolderPath & "\" & "*.*")
                End If
            End If

            'createfile
            Call DataSave(ItemsPath & "", 0)

            '--- redefinir SavePath
            GlobalTitle = DlgNew.EdfName.Text
            SavePath = DesktopFolderPath & GlobalTitle

            'videer canvas
            Hide()
            ' Sizes are set up before the 24 pages are drawn, and the pages are drawn before
            ' InitMain shows them.
            SetupWidthHeight()
            For i = 0 To 23
                Draw2Pict(i)
            Next i
            InitMain()
            Show()
            If AlbumWasShown Then InitAlbum(0)

        End If
    End Sub

    Private Sub mnuPrintVue_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPrintVue.Click
        DoMenuVuePrint()
    End Sub

    ''' <summary>
    ''' Hides every page view form that is open, then redraws and shows the main two-page window and
    ''' records it as the current view (WhichWindow 0).
    ''' </summary>
    Private Sub mnuNormal_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuNormal.Click
        ' Back to the two-page view from whichever page view is shown.
        For Each View As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            If TypeOf View Is FrmPageVue Then View.Hide()
        Next
        MainAffichePages()
        Show()
        WhichWindow = 0
    End Sub

    ''' <summary>
    ''' Opens the print-layout view that matches the book type, placed over this window, then hides
    ''' whichever view WhichWindow says was shown and records view 2.
    ''' </summary>
    Private Sub DoMenuVuePrint()
        ' The view shown already stays; the rest would show it and then hide it.
        If WhichWindow = 2 Then Exit Sub
        If WhatMiniBook = 0 Then
            'empiler VuePrint
            F0PrintVue.Top = Top
            F0PrintVue.Left = Left
            F0PrintVue.Width = Width
            F0PrintVue.Height = Height
            ' Integer division gives one scroll step for each group of 12 pages: MaxPage 24 gives
            ' (23)\12 = 1, so positions 0 and 1. The other types use groups of 4, 8, 16 and 8
            ' pages.
            F0PrintVue.ScB.Maximum = System.Convert.ToInt32(System.Math.Round((MaxPage - 1) \ 12))
            F0PrintVue.ScB.Value = 0
            F0PrintVue.AffichePages()
            F0PrintVue.Selector(0)
            F0PrintVue.Show()
        End If
        If WhatMiniBook = 1 Then
            'empiler VuePrint
            F2PrintVue.Top = Top
            F2PrintVue.Left = Left
            F2PrintVue.Width = Width
            F2PrintVue.Height = Height
            F2PrintVue.ScB.Maximum = System.Convert.ToInt32(System.Math.Round((MaxPage - 1) \ 4))
            F2PrintVue.ScB.Value = 0
            F2PrintVue.AffichePages()
            F2PrintVue.Selector(0)
            F2PrintVue.Show()
        End If
        If WhatMiniBook = 2 Then
            'empiler VuePrint
            F1PrintVue.Top = Top
            F1PrintVue.Left = Left
            F1PrintVue.Width = Width
            F1PrintVue.Height = Height
            F1PrintVue.ScB.Maximum = System.Convert.ToInt32(System.Math.Round((MaxPage - 1) \ 8))
            F1PrintVue.ScB.Value = 0
            F1PrintVue.AffichePages()
            F1PrintVue.Selector(0)
            F1PrintVue.Show()
        End If
        If WhatMiniBook = 3 Then
            'empiler VuePrint
            F3PrintVue.Top = Top
            F3PrintVue.Left = Left
            F3PrintVue.Width = Width
            F3PrintVue.Height = Height
            F3PrintVue.ScB.Maximum = System.Convert.ToInt32(System.Math.Round((MaxPage - 1) \ 16))
            F3PrintVue.ScB.Value = 0
            F3PrintVue.AffichePages()
            F3PrintVue.Selector(0)
            F3PrintVue.Show()
        End If
        If WhatMiniBook = 4 Then
            'empiler VuePrint
            F4PrintVue.Top = Top
            F4PrintVue.Left = Left
            F4PrintVue.Width = Width
            F4PrintVue.Height = Height
            F4PrintVue.ScB.Maximum = System.Convert.ToInt32(System.Math.Round((MaxPage - 1) \ 8))
            F4PrintVue.ScB.Value = 0
            F4PrintVue.AffichePages()
            F4PrintVue.Selector(0)
            F4PrintVue.Show()
        End If
        ' The previous view is hidden only after the new one is shown, and WhichWindow is updated
        ' last.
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
        If WhichWindow = 4 Then
            DlgAnimation.Hide()
        End If
        WhichWindow = 2
    End Sub

    Private Sub mnuCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCopy.Click
        'empiler Edit
        CanPr.Image = WhichCan(SelectedIndex()).Image
        MainCopy(SelectedPage())
    End Sub
    ''' <summary>
    ''' Indexes 0 and 1 give the two canvases; any other index returns Nothing.
    ''' </summary>
    Private Function WhichCan(ByVal index As Integer) As PictureBox
        If (index = 0) Then WhichCan = CanM0
        If (index = 1) Then WhichCan = CanM1
    End Function
    ''' <summary>
    ''' Indexes 0 and 1 give the two frame panels; any other index returns Nothing.
    ''' </summary>
    Private Function WhichRec(ByVal index As Integer) As Panel
        If (index = 0) Then WhichRec = Rec0
        If (index = 1) Then WhichRec = Rec1
    End Function

    Private Sub mnuPaste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPaste.Click
        'empiler Edit
        MainPaste(SelectedPage())
        ' A paste clears any open bubble before the redraw.
        DrawBulle = 0
        MainAffichePages()
    End Sub

    Private Sub mnuHCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuHCopy.Click
        CanPr.Image = WhichCan(SelectedIndex()).Image
        MainCopy(SelectedPage())
    End Sub

    ''' <summary>
    ''' Sets the context menu items from the page state each time it opens.
    ''' </summary>
    Private Sub Contextmnu_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles Contextmnu.Popup
        Dim i As Integer

        'Si la derniere operation est disponible, activer la rubrique ('Annuler')
        mnuHUndo.Enabled = UndoFlag
        UndoFlag = False

        mnuHEdit.Enabled = True
        mnuHcut.Enabled = False
        mnuHCopy.Enabled = False
        mnuHPaste.Enabled = False
        mnuHClear.Enabled = False

        ' Cut, Copy and Clear are enabled when any of the page's 100 slots holds an object; the
        ' index is zero-based, so it is SelectedPage() - 1.
        For i = 0 To 99
            If ObjIs(SelectedPage() - 1, i) <> 0 Then
                mnuHcut.Enabled = True
                mnuHCopy.Enabled = True
                mnuHClear.Enabled = True
            End If
        Next i


        '--- Si le clipbord contient un objet de texte ou image, activer la rubrique ('Coller')
        If System.Windows.Forms.Clipboard.ContainsData(DataFormats.Text) Or _
        System.Windows.Forms.Clipboard.ContainsData(DataFormats.Bitmap) Or _
        System.Windows.Forms.Clipboard.ContainsData(DataFormats.Rtf) Then _
        mnuHPaste.Enabled = True
    End Sub

    Private Sub mnuHPaste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuHPaste.Click
        'empiler Edit
        MainPaste(SelectedPage())
        DrawBulle = 0
        MainAffichePages()
    End Sub

    Private Sub mnuClear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuClear.Click
        'empiler Edit
        CanPr.Image = WhichCan(SelectedCanvas()).Image
        MainClear(SelectedPage())
        MainAffichePages()
    End Sub
    ''' <summary>
    ''' The selected canvas is the one whose frame panel differs in width from it. If neither
    ''' differs the result is 0; if both differ it is 1.
    ''' </summary>
    Private Function SelectedCanvas() As Integer
        Dim i As Integer
        For i = 0 To 1
            If WhichRec(i).Width <> WhichCan(i).Width Then
                SelectedCanvas = i
            End If
        Next i
    End Function
    Private Sub mnuHClear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuHClear.Click
        'empiler Edit
        CanPr.Image = WhichCan(SelectedCanvas()).Image
        MainClear(SelectedPage())
        MainAffichePages()
    End Sub

    Private Sub mnuHcut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuHcut.Click
        'empiler Edit
        CanPr.Image = WhichCan(SelectedCanvas()).Image
        MainCut(SelectedPage())
        MainAffichePages()
    End Sub
    Private Sub mnuCut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCut.Click
        'empiler Edit
        CanPr.Image = WhichCan(SelectedCanvas()).Image
        MainCut(SelectedPage())
        MainAffichePages()
    End Sub

    ''' <summary>
    ''' Runs once after a press on empty canvas space and starts a copy drag of that canvas's image.
    ''' DoDragDrop returns only when the drag ends, and the timer is then stopped so only one drag
    ''' starts for each press.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        ' Offered as a Bitmap: Mono registers a bare image under its type name only.
        WhichCan(TimerIndex).DoDragDrop(New DataObject(DataFormats.Bitmap, WhichCan(TimerIndex).Image), System.Windows.Forms.DragDropEffects.Copy)

        UndoFlag = False

        'on a strike. Arreter le timer
        Timer1.Enabled = False

    End Sub

    ''' <summary>
    ''' Bitmaps, text and dropped files are accepted as copies; any other data is refused, so no
    ''' drop event follows.
    ''' </summary>
    Private Sub CanM0_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles CanM1.DragEnter, CanM0.DragEnter
        'format supportes
        If (e.Data.GetDataPresent(DataFormats.Bitmap) = True) Or _
        (e.Data.GetDataPresent(DataFormats.Text) = True) Or _
        (e.Data.GetDataPresent(DataFormats.FileDrop) = True) Then

            e.Effect = System.Windows.Forms.DragDropEffects.Copy
        Else

            e.Effect = System.Windows.Forms.DragDropEffects.None
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' A drop counts only while MouseWasUp is False. A drop on the page the drag began from is
    ''' ignored; a DragSourcePage of 0 is handled as a drop from outside through MainExDrop, and any
    ''' other value as an internal move through MainInDrop.
    ''' </summary>
    Private Sub CanM0_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles CanM1.DragDrop, CanM0.DragDrop
        'affecte le canvas sur lequel est engage 'Drop

        If Not MouseWasUp Then

            Selector(GetCanvasIndex(sender, "CanM", 1))

            If DragSourcePage <> SelectedPage() Then
                If DragSourcePage = 0 Then
                    'drag and drop d'un fichier disque vers le canvas. Le systeme se charge de la format-detect

                    MainExDrop(SelectedPage() - 1, e)

                Else

                    'drag and drop au sein de l'app
                    MainInDrop(SelectedPage() - 1)

                End If

                MainAffichePages()
            End If
        End If
    End Sub

    Private Sub mnuGlobalVue_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuGlobalVue.Click
        DoMenuVueGlobale()
    End Sub

End Class
