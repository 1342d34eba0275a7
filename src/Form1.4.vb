' Code for the main form: it loads the custom cursors, draws the current page spread onto two
' picture canvases, and handles the open, save, picture-loading and edit menus. Selector enlarges
' one of the frames Rec0 or Rec1 around its canvas. SelectedPage and SelectedIndex later compare
' Rec0.Width with CanM0.Width to find out which canvas is selected, so these three must stay
' consistent. MainAffichePages draws page thumbnails from ItemsPath and calls AfficheBulles to
' paint bubble boxes onto the selected canvas. SaveFiles packs the PMB files into one .BPC file as
' length-prefixed records ending in an "EOF" record.
Option Strict Off
Option Explicit On

Imports System.IO
Imports VB = Microsoft.VisualBasic
Imports Microsoft
Imports IWshRuntimeLibrary

Imports Scripting
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports AxWMPLib

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region


    Private Sub Form1_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        CanM0.AllowDrop = True
        CanM1.AllowDrop = True
        ' Each cursor is read from a resource named after the entry assembly plus the file name,
        ' e.g. "<AssemblyName>.deppen.cur", so the .cur files must be embedded under those exact
        ' names.
        Dim AsmRscIn As Reflection.Assembly = Reflection.Assembly.GetEntryAssembly()
        Dim ReExeName As String = AsmRscIn.GetName.Name
        Dim StRscIn As IO.Stream
        ' Cursors
        StRscIn = AsmRscIn.GetManifestResourceStream(ReExeName & ".deppen.cur")
        ' The stream is closed only after the Cursor constructor has read it, which is why each
        ' Close follows the New.
        curDeppen = New System.Windows.Forms.Cursor(StRscIn)
        StRscIn.Close()
        StRscIn = AsmRscIn.GetManifestResourceStream(ReExeName & ".steft.cur")
        curSteft = New System.Windows.Forms.Cursor(StRscIn)
        StRscIn.Close()
        StRscIn = AsmRscIn.GetManifestResourceStream(ReExeName & ".eraser.cur")
        curEraser = New System.Windows.Forms.Cursor(StRscIn)
        StRscIn.Close()
        StRscIn = AsmRscIn.GetManifestResourceStream(ReExeName & ".sound.cur")
        curSound = New System.Windows.Forms.Cursor(StRscIn)
        StRscIn.Close()
        StRscIn = AsmRscIn.GetManifestResourceStream(ReExeName & ".movie.cur")
        curMovie = New System.Windows.Forms.Cursor(StRscIn)
        StRscIn.Close()
        StRscIn = AsmRscIn.GetManifestResourceStream(ReExeName & ".pipette.cur")
        curPipette = New System.Windows.Forms.Cursor(StRscIn)
        StRscIn.Close()
        StRscIn = AsmRscIn.GetManifestResourceStream(ReExeName & ".linker.cur")
        curLink = New System.Windows.Forms.Cursor(StRscIn)
        StRscIn.Close()
        StRscIn = AsmRscIn.GetManifestResourceStream(ReExeName & ".brell.cur")
        CurBrell = New System.Windows.Forms.Cursor(StRscIn)
        StRscIn.Close()
        StRscIn = AsmRscIn.GetManifestResourceStream(ReExeName & ".teopop.cur")
        curTeoPop = New System.Windows.Forms.Cursor(StRscIn)
        StRscIn.Close()
        DlgAbout.Hide()

    End Sub

    '*****************************************************************
    ' Display pages in Canvas efter Main Loop
    ' Pre : Appel MainAffichePages
    ' Post: MainAffichePages = void

    Public Sub MainAffichePages()
        Dim Grf As Graphics
        Dim Bmp As Bitmap
        Dim Bp As PointF
        Dim HPic As Image
        ' On the first page only CanM1 gets a new image, built from ThumB0; the first spread shows
        ' just the right-hand canvas.
        If Seite = 1 Then
            Bmp = New Bitmap(MaxPrWidth, MaxPrHeight)
            CanM1.Image = Bmp
            Grf = Graphics.FromImage(Bmp)
            HPic = Image.FromFile(ItemsPath & "ThumB0.BMP")
            ' Bp is never assigned, so it keeps its default value and each thumbnail is drawn at
            ' the bitmap origin (0,0).
            Grf.DrawImage(HPic, Bp)
            ' The thumbnail is disposed as soon as it has been copied, which releases the file
            ' that Image.FromFile keeps open.
            HPic.Dispose()
            If SelectedCanvas() = 1 AndAlso DrawBulle > 0 Then AfficheBulles(Grf)


        Else
            ' On the last page only CanM0 gets a new image, built from ThumB(MaxPage-1).
            If Seite = MaxPage Then
                Bmp = New Bitmap(MaxPrWidth, MaxPrHeight)
                CanM0.Image = Bmp
                Grf = Graphics.FromImage(Bmp)
                HPic = Image.FromFile(ItemsPath & "ThumB" & LTrim(Str(Seite - 1)) & ".BMP")
                Grf.DrawImage(HPic, Bp)
                HPic.Dispose()
                If SelectedCanvas() = 0 AndAlso DrawBulle > 0 Then AfficheBulles(Grf)
            Else
                ' For a middle spread CanM0 shows ThumB(Seite-1) and CanM1 shows ThumB(Seite);
                ' with Seite = 4 that is ThumB3 on the left and ThumB4 on the right, which matches
                ' SelectedPage returning 4 or 5.
                Bmp = New Bitmap(MaxPrWidth, MaxPrHeight)
                CanM0.Image = Bmp
                Grf = Graphics.FromImage(Bmp)
                HPic = Image.FromFile(ItemsPath & "ThumB" & LTrim(Str(Seite - 1)) & ".BMP")
                Grf.DrawImage(HPic, Bp)
                HPic.Dispose()
                If SelectedCanvas() = 0 AndAlso DrawBulle > 0 Then AfficheBulles(Grf)
                Bmp = New Bitmap(MaxPrWidth, MaxPrHeight)
                CanM1.Image = Bmp
                Grf = Graphics.FromImage(Bmp)
                HPic = Image.FromFile(ItemsPath & "ThumB" & LTrim(Str(Seite)) & ".BMP")
                Grf.DrawImage(HPic, Bp)
                HPic.Dispose()
                If SelectedCanvas() = 1 AndAlso DrawBulle > 0 Then AfficheBulles(Grf)
            End If

        End If
    End Sub

    '**************************************************************************
    '  Display bubles
    '
    Private Sub AfficheBulles(ByVal g As System.Drawing.Graphics)


        ' Object slots are indexed by SelPage - 1, so bubbles always belong to the selected page
        ' and not to both canvases.
        SelPage = SelectedPage() 'Laot selektte Proff unnesch.
        ' DrawBulle = 2 draws every bubble on the page. Each of the 100 slots of type 14 points,
        ' through field 2 of its ObjDt, to a slot j, and the box is drawn only when slot j's ObjDt
        ' is exactly "1".
        If DrawBulle = 2 Then
            Dim i As Integer
            For i = 0 To 99 'Proof
                If ObjIs(SelPage - 1, i) = 14 Then
                    Dim j As Integer
                    j = Val(nthfield(ObjDt(SelPage - 1, i), 2))
                    Select Case ObjDt(SelPage - 1, j)
                        Case "1"
                            DrawTeoBox(g, ObjX0(SelPage - 1, j), ObjY0(SelPage - 1, j), ObjX1(SelPage - 1, j) - ObjX0(SelPage - 1, j), ObjY1(SelPage - 1, j) - ObjY0(SelPage - 1, j))
                            ' The bubble text comes from file PMB followed by 100*(page-1)+j; on
                            ' page 3 with j = 7 this is PMB207, inset 2 pixels from the box
                            ' corner.
                            DrawText(g, ItemsPath & "PMB" & LTrim$(Str$(100 * (SelPage - 1) + j)), ObjX0(SelPage - 1, j) + 2, ObjY0(SelPage - 1, j) + 2, ObjX1(SelPage - 1, j) - ObjX0(SelPage - 1, j), ObjY1(SelPage - 1, j) - ObjY0(SelPage - 1, j))
                    End Select
                End If
            Next
        End If

        ' A DrawBulle value above 2 selects a single slot: (DrawBulle - 100) \ 100 with integer
        ' division, so 305 gives 2 and 399 also gives 2.
        If DrawBulle > 2 Then
            Dim j As Integer
            j = Val(nthfield(ObjDt(SelPage - 1, (DrawBulle - 100) \ 100), 2))
            Select Case ObjDt(SelPage - 1, j)
                Case "1"
                    DrawTeoBox(g, ObjX0(SelPage - 1, j), ObjY0(SelPage - 1, j), ObjX1(SelPage - 1, j) - ObjX0(SelPage - 1, j), ObjY1(SelPage - 1, j) - ObjY0(SelPage - 1, j))
                    DrawText(g, ItemsPath & "PMB" & LTrim$(Str$(100 * (SelPage - 1) + j)), ObjX0(SelPage - 1, j) + 2, ObjY0(SelPage - 1, j) + 2, ObjX1(SelPage - 1, j) - ObjX0(SelPage - 1, j), ObjY1(SelPage - 1, j) - ObjY0(SelPage - 1, j))
            End Select
        End If


    End Sub

    ''' <summary>
    ''' Index 0 makes Rec0 4 pixels wider and taller than CanM0 (2 on each side) and sets Rec1 to
    ''' exactly CanM1's size; Index 1 does the reverse. SelectedPage and SelectedIndex rely on this
    ''' width difference.
    ''' </summary>
    Public Function Selector(ByVal Index)

        If Index = 0 Then
            Rec0.Top = CanM0.Top - 2
            Rec0.Left = CanM0.Left - 2
            Rec0.Width = CanM0.Width + 4
            Rec0.Height = CanM0.Height + 4
            Rec1.Top = CanM1.Top
            Rec1.Left = CanM1.Left
            Rec1.Width = CanM1.Width
            Rec1.Height = CanM1.Height
        End If

        If Index = 1 Then
            Rec0.Top = CanM0.Top
            Rec0.Left = CanM0.Left
            Rec0.Width = CanM0.Width
            Rec0.Height = CanM0.Height
            Rec1.Top = CanM1.Top - 2
            Rec1.Left = CanM1.Left - 2
            Rec1.Width = CanM1.Width + 4
            Rec1.Height = CanM1.Height + 4
        End If

        Call ShowHideTeo(Index)


    End Function
    ''' <summary>
    ''' Shared empty handler for clicks on both canvases.
    ''' </summary>
    Private Sub CanM0_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CanM1.Click, CanM0.Click
    End Sub

    'Speichert Index vom selekte Canvas
    'Post: SelectedPage = Index+1 vum sel.Canvas wanns 1 Canvas ass reel Proff
    Private Function SelectedPage()

        ' Pages 1 and MaxPage show one canvas, so the page is simply Seite. Otherwise, if Rec0 is
        ' not enlarged, the right canvas is selected and the page is Seite + 1, e.g. Seite 4 gives
        ' 5.
        If Seite = 1 Or Seite = MaxPage Then
            SelectedPage = Seite
        Else
            If Rec0.Width = CanM0.Width Then
                SelectedPage = Seite + 1
            Else
                SelectedPage = Seite
            End If
        End If
    End Function

    'Selected Canvas
    '  Post: SelectedCanvas = Index vum sel.Canvas

    Private Function SelectedIndex()

        ' Page 1 shows only canvas 1 and MaxPage only canvas 0. In between, a Rec0 with the same
        ' width as CanM0 means canvas 1 is selected.
        If Seite = 1 Then
            SelectedIndex = 1
        Else
            If Seite = MaxPage Then
                SelectedIndex = 0
            Else
                If Rec0.Width = CanM0.Width Then
                    SelectedIndex = 1
                Else
                    SelectedIndex = 0
                End If
            End If
        End If
    End Function

    Private Sub mnuOpen_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuOpen.Click
        DoMenuOpen()
    End Sub

    Private Sub DoMenuOpen()
        OpenFileDlg.Filter = "MiniBook (*.BPC;*.MPC)|*.BPC;*.MPC"
        If OpenFileDlg.ShowDialog() = DialogResult.OK Then
            ' The book is loaded only for an existing file that is not empty.
            If OpenFileDlg.FileName <> "" And FileDoesExist(OpenFileDlg.FileName) Then
                MainForm.Refresh()

                LoadMiniBook(OpenFileDlg.FileName, GetNameFromPath(OpenFileDlg.FileName))
            End If
        End If
        ' InitMain runs even when the dialog is cancelled or the file is missing.
        Call InitMain()
    End Sub

    Private Sub mnuSave_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSave.Click
        DoMenuSave()
    End Sub

    Private Sub DoMenuSave()
        ' An empty SavePath means the book has never been saved, so the Save As dialog is shown
        ' instead.
        If SavePath <> "" Then
            SaveFiles()
        Else
            SaveFileAsCoD()
        End If
    End Sub

    Private Sub mnuSaveAs_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSaveAs.Click
        ' Clearing SavePath makes SaveFileAsCoD offer the desktop default name rather than the
        ' current file name.
        SavePath = ""
        SaveFileAsCoD()

    End Sub
    Sub SaveFileAsCoD()
        SaveFileDlg.Filter = "MiniBook (*.BPC)|*.BPC"
        If SavePath = "" Then
            ' The default name is the desktop path plus the entry of LangRef(39) for the current
            ' language, picked as field Sprooch + 1.
            SaveFileDlg.FileName = CStr(DesktopFolderPath + nthfield(LangRef(39), Sprooch + 1))
        Else
            SaveFileDlg.FileName = GetNameFromPath(SavePath)
        End If

        If SaveFileDlg.ShowDialog() = DialogResult.OK Then
            SavePath = SaveFileDlg.FileName
            ' The title and the save run only after the dialog returns OK with a name; a cancel
            ' leaves SavePath empty.
            If SavePath <> "" Then
                GlobalTitle = GetNameFromPath(SaveFileDlg.FileName)
                Me.Text = "MiniBook - " & GlobalTitle
                SaveFiles()

            End If
        End If

    End Sub

    'Save Files
    'Post: Alle Files vun ItemsPath veremenzen an en SavePath

    Sub SaveFiles()
        Dim fso As Scripting.FileSystemObject = New Scripting.FileSystemObjectClass
        SaveFileDlg.Filter = "MiniBook (*.BPC)|*.BPC"

        ' Names shorter than 4 characters, or not ending in ".BPC", get the extension appended,
        ' e.g. "C:\Books\trip" becomes "C:\Books\trip.BPC".
        If Len(SavePath) < 4 Then
            SavePath = SavePath & ".BPC"
        ElseIf Strings.Right(SavePath, 4) <> ".BPC" Then
            SavePath = SavePath & ".BPC"
        End If
        Dim DosLetter As String
        Dim dc As IWshRuntimeLibrary.Drives
        On Error GoTo Err1
        Dim fso2 As New IWshRuntimeLibrary.FileSystemObjectClass
        dc = fso2.Drives
        ' The drive is matched by the first character of SavePath. Only an existing file on a
        ' ready, non-CD-ROM drive has its read-only attribute cleared, so FileOpen can overwrite
        ' it.
        DosLetter = Strings.Left(SavePath, 1)
        Dim d2 As IWshRuntimeLibrary.Drive
        For Each d2 In dc
            If DosLetter = d2.DriveLetter Then
                If UCase(d2.DriveType.ToString) = "CDROM" Or d2.IsReady = False Then
                    MsgBox("CDROm or drive not ready!")
                Else
                    If System.IO.File.Exists(SavePath) Then
                        System.IO.File.SetAttributes(SavePath, System.IO.File.GetAttributes(SavePath) And Not System.IO.FileAttributes.ReadOnly)
                    End If

                End If
            End If
        Next
        ' Only COM objects can be released; a drive list that is not one has nothing to release.
        On Error Resume Next
        System.Runtime.InteropServices.Marshal.ReleaseComObject(d2)
        System.Runtime.InteropServices.Marshal.ReleaseComObject(dc)
        System.Runtime.InteropServices.Marshal.ReleaseComObject(fso2)
        On Error GoTo Err1

        ' The progress dialog stays visible while DoConversion runs and is then shown again for
        ' packing.
        DlgWait.ProgressBar1.Value = 0
        DlgWait.Text = CStr(nthfield(LangRef(151), Sprooch + 1))
        DlgWait.ProgressBar1.Maximum = 100
        DlgWait.Show()
        'Als Schutz vun der EXE Metriissen Iwwerpruffen fir keng Movie oder Audio 
        'retosch an der Temp. offen ze loossen. 
        MCIwave.Command = "Close"
        DlgMovie.MP.FileName = ""
        'Makit un ISO file ann prett Konversioun virzehuelen.
        DoConversion()

        DlgWait.Hide()


        Dim filnum As Integer
        filnum = FreeFile()
        ' DataSave runs before the folder is listed and before the output file is opened.
        DataSave(ItemsPath, 0)


        'Mache FileList an FolderList et files
        fso = CreateObject("Scripting.FileSystemObject")
        Dim FSfldr As Scripting.Folder
        Dim FSfile As Scripting.File
        Dim FileList As Scripting.FileCollection
        Dim Residu As Integer
        Dim Residu1 As Integer
        FSfldr = fso.GetFolder(FolderPath)
        FileList = FSfldr.Files

        ' The file count is the denominator for the progress bar.
        Residu = FileList.Count()


        'Mache Status Fenster file
        DlgWait.Text = CStr(nthfield(LangRef(86), Sprooch + 1))
        DlgWait.ProgressBar1.Maximum = 100
        DlgWait.ProgressBar1.Value = 1
        DlgWait.Show()
        Dim count, filelen As Integer
        Dim FileName As String
        ' Layout: a 4-byte Integer length, then the header tag chosen by WhatMiniBook (0 to 4).
        ' Each record holds a name length, the name, a file length and the file bytes, and the
        ' "EOF" record closes the file.
        FileOpen(filnum, SavePath, OpenMode.Binary)
        If WhatMiniBook = 0 Then FileName = "MB4Win V03F0"
        If WhatMiniBook = 1 Then FileName = "MB4Win V03F2"
        If WhatMiniBook = 2 Then FileName = "MB4Win V03F1"
        If WhatMiniBook = 3 Then FileName = "MB4Win V03F3"
        If WhatMiniBook = 4 Then FileName = "MB4Win V03F4"
        count = Len(FileName)
        FilePut(filnum, count)
        Dim outdata As String
        outdata = Space(Len(FileName))

        outdata = FileName
        FilePut(filnum, outdata, , False)

        ' Packe nur Biller PMB em ze schneller ze seven
        Residu1 = 0
        For Each FSfile In FileList
            Residu1 = Residu1 + 1
            ' Progress is a percentage of all listed files, not only of packed ones: the 25th of
            ' 50 files gives 50.
            DlgWait.ProgressBar1.Value = (Residu1 / Residu) * 100
            FileName = FSfile.Name
            ' Only files whose names start with "PMB" and whose numeric suffix is below 2400 are
            ' packed; other files are counted for progress only.
            If Strings.Left(FileName, 3) = "PMB" Then
                ' BeamtePMB gett als gesaicht , Souwisou musse mer PMB Premiereemolf faken, net sicheren 
                Dim Nummer As String
                Nummer = Strings.Right(FileName, Len(FileName) - 3)
                If (Val(Nummer) < 2400) Then
                    Dim outdata1 As String
                    count = Len(FileName)
                    FilePut(filnum, count)
                    outdata1 = FileName

                    FilePut(filnum, outdata1, , False)


                    ' The byte count is written before the content. The whole file is read into a
                    ' string of that length through a second free file number and copied
                    ' unchanged.
                    filelen = VB.FileLen(ItemsPath & FileName)
                    FilePut(filnum, filelen)
                    outdata1 = Space(filelen)

                    Dim filnum1 As Integer
                    filnum1 = FreeFile()

                    FileOpen(filnum1, ItemsPath & FileName, OpenMode.Binary)
                    FileGet(filnum1, outdata1)
                    FileClose(filnum1)
                    FilePut(filnum, outdata1, , False)
                End If
            End If
        Next

        DlgWait.ProgressBar1.Value = 100

        'EOF
        FileName = "EOF"
        count = Len(FileName)
        FilePut(filnum, count)
        outdata = Space(Len(FileName))

        outdata = FileName
        FilePut(filnum, outdata, , False)

        FileClose(filnum)

        DlgWait.Hide()


        Exit Sub

' Any error after On Error GoTo Err1 lands here. The output file is closed and the dialog hidden
' before the error number and description are reported.
Err1:
        FileClose(filnum)
        DlgWait.Hide()
        MsgBox("File was not saved! " & Str(Err.Number) & " " & Err.Description)
        Exit Sub

    End Sub

    Private Sub mnuHloadpic_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHLoadPic.Click
        ' The picture is added to the page of the selected canvas, then both canvases are redrawn
        ' so it appears.
        MainLoadPicture(SelectedPage())

        MainAffichePages()
    End Sub
    Sub MainLoadPicture(ByVal page As Integer)
        With Me
            .OpenFileDlg.Filter = "Pictures (*.bmp;*.jpg;*.gif;*.ico)|*.bmp;*.jpg;*.gif;*.ico"
            .OpenFileDlg.FileName = ""
            .OpenFileDlg.ShowDialog()

            ' Cancelling leaves FileName empty because it was cleared before the dialog, so
            ' nothing is loaded.
            If .OpenFileDlg.FileName <> "" And FileDoesExist(.OpenFileDlg.FileName) Then
                Dim j As Integer
                Dim newPicture As System.Drawing.Image
                newPicture = Image.FromFile(.OpenFileDlg.FileName)
                ' All 100 object selections are cleared before the picture is added to the page.
                For j = 0 To 99
                    SelObj(j) = 0
                Next
                Call AddPicture(newPicture, page)

            End If
        End With
    End Sub
    '
    '******************************************************************************
    'Call Edit Event Teksten
    '******************************************************************************
    '
    Private Sub mnuHEdit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHEdit.Click

        ' The edit dialog gets the main form's position and size, and the main form then hides
        ' itself.
        InitDlgEdit(Top, Left, Width, Height)
        Call Hide()

    End Sub

End Class
