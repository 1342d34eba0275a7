' Holds the program's shared state and runs its startup. The public arrays and fields are read and
' written by the forms and routines of the program. The Obj arrays and Header/Footer share a first
' index from 0 to 48, and the Undo and Clip arrays keep one such row of 100 object slots. Main
' hands a second launch over to the running instance through a file. Otherwise it prepares the
' folders under My Documents, reads preferences, builds the default picture library, loads a book
' from the command line or starts empty pages, and runs MainForm. FormatIsCorrect tells a readable
' book file by the signature string at its start.
Option Strict Off
Option Explicit On
Partial Module Module1
    Public DocPath, FolderPath, ItemsPath, GlobalTitle, SavePath As String
    Public DesktopFolderPath As String
    ''' <summary>
    ''' VB bounds are inclusive, so each of these arrays has 49 by 100 elements. Entries with the
    ''' same pair of indices describe one object across all seven arrays.
    ''' </summary>
    Public ObjX0(48, 99) As Integer
    Public ObjX1(48, 99) As Integer
    Public ObjY0(48, 99) As Integer
    Public ObjY1(48, 99) As Integer
    Public ObjIs(48, 99) As Integer
    Public ObjDt(48, 99) As String
    Public Suffix(48, 99) As String
    Public Header(48) As String
    Public Footer(48) As String
    Public HeaderF(48) As Integer
    Public FooterF(48) As Integer
    Public SelObj(99) As Integer
    ''' <summary>
    ''' One dimension of 100 slots, matching the second dimension of the Obj arrays, so each Undo
    ''' array holds one row. UndoHeader, UndoFooter and UndoPage further down complete that saved
    ''' row.
    ''' </summary>
    Public UndoX0(99) As Integer
    Public UndoX1(99) As Integer
    Public UndoY0(99) As Integer
    Public UndoY1(99) As Integer
    Public UndoIs(99) As Integer
    Public UndoD0(99) As String
    Public UndoSx(99) As String
    Public BackNTBox As New PictureBox
    Public BackNT As Bitmap
    Public BackgroundPattern As Bitmap
    Public VectPiMuster As Image
    Public VectPoMuster As Image
    Public TeoPictsFolderPath As String
    Public CharHeight, CharWidth As Single
    Public VectDef, PolyDef, MtextDef As String
    Public ClipHeader, ClipFooter As String
    Public ClipHeaderF, ClipFooterF As Integer
    ''' <summary>
    ''' Same shape as the Undo arrays, with ClipHeader/ClipFooter and their F values beside them.
    ''' </summary>
    Public ClipD0(99) As String
    Public ClipSx(99) As String
    Public ClipX0(99) As Integer
    Public ClipX1(99) As Integer
    Public ClipY0(99) As Integer
    Public ClipY1(99) As Integer
    Public ClipIs(99) As Integer
    Public ClipNumber, DragSourcePage As Integer
    Public Sprooch As Integer
    Public WhatMiniBook As Integer
    Public MaxPage, PenSize, VectiMuster, VectiGrad, VectoMuster, VectoGrad As Integer
    Public InPal As Integer
    Public OutPal As Integer
    Public ActivePrintPage As Integer
    ''' <summary>
    ''' Declared with a single element at index 0.
    ''' </summary>
    Public Dpoly(0) As Point
    Public pPoly(0) As Point
    Public MaxPrWidth, MaxPrHeight, Seite, HFht As Integer
    Public UndoHeader As String
    Public UndoFooter As String
    Public UndoHeaderF, UndoFooterF As Integer
    Public UndoPage As Integer
    Public InColor As Color
    Public OutColor As Color
    Public InColorPal As Color
    Public OutColorPal As Color
    Public ActiveWastefield As RichTextBox
    Public GlobalLeft, GlobalTop As Integer
    Public FillInPal As Integer
    Public FillInColor As Color
    Public FillInColorPal As Color
    Public WhichWindow As Integer
    Public ObjPtr As Integer
    Public HeaderOrFooter As Integer
    Public SelPage As Integer
    Public X0Sel As Integer
    Public Y0Sel As Integer
    Public X1Sel As Integer
    Public Y1Sel As Integer
    Public LockedX As Integer
    Public LockedY As Integer
    Public UndoFlag As Boolean
    Public LockedPaste As Boolean
    Public TextIsEdited As Integer
    Public MultiSel As Integer
    Public DpolyNb As Integer
    Public DrawBackground As Boolean
    Public HeaderFooterChanged As Boolean
    Public curDeppen As Cursor
    Public curSteft As Cursor
    Public curEraser As Cursor
    Public curSound As Cursor
    Public curMovie As Cursor
    Public curPipette As Cursor
    Public curLink As Cursor
    Public CurBrell As Cursor
    Public AlbumWasShown As Boolean
    Public AlbumFirstOpened As Boolean
    Public Print2Printer As Boolean
    Public curTeoPop As Cursor
    Public LastAlbum As String
    Public MouseWasUp As Boolean

    ''' <summary>
    ''' Each form is created with New when the module loads, so there is one shared instance of
    ''' each. Main already uses several of them before Application.Run.
    ''' </summary>
    Public DlgTextPalette As New FrmTextPalette
    Public DlgNew As New FrmNew
    Public DlgAlign As New FrmAlign
    Public F0PrintVue As New FrmF0PrintVue
    Public F0GlobalVue As New FrmF0GlobalVue
    Public F0A4Vue As New FrmF0A4Vue
    Public F1PrintVue As New FrmF1PrintVue
    Public F1GlobalVue As New FrmF1GlobalVue
    Public F1A4Vue As New FrmF1A4Vue
    Public F2PrintVue As New FrmF2PrintVue
    Public F2GlobalVue As New FrmF2GlobalVue
    Public F2A4Vue As New FrmF2A4Vue
    Public F3PrintVue As New FrmF3PrintVue
    Public F3GlobalVue As New FrmF3GlobalVue
    Public F3A4Vue As New FrmF3A4Vue
    Public F4PrintVue As New FrmF4PrintVue
    Public F4GlobalVue As New FrmF4GlobalVue
    Public F4A4Vue As New FrmF4A4Vue
    Public DlgAlert As New FrmAlert
    Public DlgScale As New FrmScale
    Public DlgBitmap As New FrmBitmap
    Public DlgHF As New FrmHF
    Public DlgAngle As New FrmRotate
    Public DlgFillInPalette As New FrmFillInPalette
    Public DataForm As New Data
    Public DlgAlbum As New FrmAlbum
    Public DlgEdit As New FrmEdit
    Public DlgDruckenF0 As New FrmF0Drucken
    Public DlgCut As New FrmCut
    Public DlgWait As New FrmWait
    Public DlgVariations As New FrmVariations
    Public DlgContrast As New FrmContrast
    Public DlgDeform As New FrmDeform
    Public DlgAbout As New FrmAbout
    Public DlgPrefs As New FrmPreferences
    Public DlgRecordSnd As New FrmRecordSnd
    Public DlgTeoSound As New FrmTeoSound
    Public DlgiLink As New FrmIlink
    Public DlgAnimation As New FrmAnimation
    Public DlgInput As New FrmInput
    Public MainForm As New Form1
    Public DlgMovie As New FrmMovie

    <STAThread()> _
    Public Sub Main()
        Dim fldr As Scripting.Folder
        Dim FileObject As New Scripting.FileSystemObject
        FileObject = CreateObject("Scripting.FileSystemObject")
        Dim WshShell As Object = CreateObject("WScript.Shell")

        Dim MenoRed As Integer
        Dim rec0, rec1 As Rectangle
        Dim Deskfile As String

        Dim NewPict As Bitmap
        Dim Grap As Graphics
        Dim X, Y As Integer

        ' Every working folder below is derived from DocPath.
        DocPath = WshShell.SpecialFolders("MyDocuments") + "\MiniBook files"
        DesktopFolderPath = WshShell.SpecialFolders("Desktop") + "\"
        ' On a second launch, the command-line path is left in DocPath\OpenDoc and the window
        ' whose title starts with "MiniBook - " is activated before this instance exits.
        ' AppActivate throws when no such window exists, so the Catch deletes the file rather than
        ' leave it behind.
        If ModuleInit.PrevInstance() Then
            Deskfile = ExtractString(Command)
            Dim Free As Integer = FreeFile()
            FileOpen(Free, DocPath + "\OpenDoc", OpenMode.Output)
            WriteLine(Free, Deskfile)
            FileClose(Free)
            MainForm.Text = ""
            Try
                AppActivate("MiniBook - ")
                Application.Exit()
            Catch
                Kill(DocPath + "\OpenDoc")
                Application.Exit()
            End Try
        Else
            ' Refresh paints the About form at once, since no message loop runs until
            ' Application.Run at the end.
            DlgAbout.Show()
            DlgAbout.Refresh()

            If Not FileObject.FolderExists(DocPath) Then
                FileObject.CreateFolder(DocPath)
                SetAttr(DocPath, FileAttribute.Hidden)
            End If
            ' The preference file is read as three lines in fixed order: Sprooch, MenoRed,
            ' WhatMiniBook. Val turns non-numeric text into 0. Without the file, Sprooch defaults
            ' to 1 and WhatMiniBook to 0.
            If FileObject.FileExists(DocPath + "\MiniBook.frp") Then
                Dim strfile As Integer = FreeFile()
                FileOpen(strfile, DocPath + "\MiniBook.frp", OpenMode.Input)
                Sprooch = CInt(Val(LineInput(strfile)))
                MenoRed = CInt(Val(LineInput(strfile)))
                WhatMiniBook = CInt(Val(LineInput(strfile)))
                FileClose(strfile)
            Else
                Sprooch = 1
                WhatMiniBook = 0
                HFht = 0
            End If
            MaxPage = 12
            FolderPath = DocPath + "\MBtemp"
            ItemsPath = DocPath + "\MBtemp\"
            If Not FileObject.FolderExists(FolderPath) Then FileObject.CreateFolder(FolderPath)

            SetupWidthHeight()
            ModuleInit.InitLanguage()
            ChangeLanguage()
            ' Dir returns "" when nothing matches, and Kill raises an error on an empty match, so
            ' Kill runs only when the folder holds a file. The same guard empties MiniUndo and
            ' FolderPath below.
            If FileObject.FolderExists(DocPath + "\MiniClip") Then
                If Not Dir(DocPath + "\MiniClip\*.*") = "" Then Kill(DocPath + "\MiniClip\*.*")
            Else
                FileObject.CreateFolder(DocPath + "\MiniClip")
            End If
            ' The properties are set before Command, because assigning Command carries out the MCI
            ' command at once. With Wait True, the command blocks until it finishes.
            MainForm.MCIwave.Notify = False
            MainForm.MCIwave.Wait = True
            MainForm.MCIwave.Shareable = False
            MainForm.MCIwave.DeviceType = "Waveaudio"
            MainForm.MCIwave.Command = "Open"

            ' For saving Snd data of cut Snds
            If FileObject.FolderExists(DocPath + "\MiniUndo") Then
                If Not Dir(DocPath + "\MiniUndo\*.*") = "" Then Kill(DocPath + "\MiniUndo\*.*")
            Else
                FileObject.CreateFolder(DocPath + "\MiniUndo")
            End If
            If Not FileObject.FolderExists(DocPath + "\MBAlbum") Then
                FileObject.CreateFolder(DocPath + "\MBAlbum")
                FileObject.CreateFolder(DocPath + "\MBAlbum\Default")
            End If
            ' The Default album is written at every start, and the album list is reset to that
            ' single entry.
            DataSave(DocPath + "\MBAlbum\Default\", 24)
            DlgAlbum.FNames.Items.Clear()
            DlgAlbum.FNames.Items.Add("Default")
            LastAlbum = "Default"
            ' Mono gives a RichTextBox's whole text the box's own font and colour when it makes the
            ' box's window, so the text box that texts are drawn through gets its window first.
            MainForm.EdFM.Handle.ToInt32()
            TeoPictsFolderPath = DocPath + "\Teo pictures\Standard"

            ' Only when the "Teo pictures" folder is missing, the 4 by 7 grid of SonClipArt is cut
            ' into 28 files TP0 to TP27. Each file is an 80x80 cell, with a 1-pixel border between
            ' cells. For X=2, Y=1 the file is TP6, cut from the source at (1+81*2, 1+81*1) = (163,
            ' 82). Str puts a leading space before positive numbers, and LTrim removes it.
            If Not FileObject.FolderExists(DocPath + "\Teo pictures") Then
                FileObject.CreateFolder(DocPath + "\Teo pictures")
                FileObject.CreateFolder(DocPath + "\Teo pictures\Standard")
                For Y = 0 To 6
                    For X = 0 To 3
                        If Not FileObject.FolderExists(TeoPictsFolderPath & "\TP" & LTrim(Str(X + 4 * Y))) Then
                            NewPict = New Bitmap(80, 80)
                            Grap = Graphics.FromImage(NewPict)
                            Grap.Clear(Color.White)
                            rec1 = New Rectangle(0, 0, 80, 80)
                            rec0 = New Rectangle(1 + (80 + 1) * X, 1 + (80 + 1) * Y, 80, 80)
                            Grap.DrawImage(DataForm.SonClipArt.Image, rec1, rec0, GraphicsUnit.Pixel)
                            NewPict.Save(TeoPictsFolderPath & "\TP" & LTrim(Str(X + 4 * Y)))
                            Grap.Dispose()
                            NewPict.Dispose()
                        End If
                    Next
                Next
            End If
            Dim SoundPict As String
            Dim TpFolder As Scripting.Folder = FileObject.GetFolder(DocPath + "\Teo pictures")
            DlgTeoSound.BvbTeoPictLib.Items.Clear()
            ' A subfolder is listed only if its name is longer than one character and does not
            ' start with a dot.
            For Each fldr In TpFolder.SubFolders
                SoundPict = fldr.Name()
                If Len(SoundPict) > 1 And Not Left(SoundPict, 1) = "." Then
                    DlgTeoSound.BvbTeoPictLib.Items.Add(SoundPict)
                End If
            Next
            ' "Standard" is selected before UpdateTeoPict so that the picture list is filled from
            ' that library.
            DlgTeoSound.BvbTeoPictLib.Text = "Standard"
            DlgTeoSound.UpdateTeoPict()
            If FileObject.FolderExists(FolderPath) Then
                If Not Dir(FolderPath + "\*.*") = "" Then Kill(FolderPath + "\*.*")
            Else
                FileObject.CreateFolder(FolderPath)
            End If
            ModuleInit.InitFarw()
            Print2Printer = False
            LockedPaste = False
            DrawBackground = False
            ' The window title is field Sprooch + 1 of language entry 39, so the language setting
            ' picks the text.
            GlobalTitle = nthfield(ModuleInit.LangRef(39), Sprooch + 1)
            AlbumFirstOpened = True
            VectDef = "1,255,0,0,1,0,0,255,1,255,255,255,0,0,0,0,-1,0,-1,*,"
            PolyDef = "1,255,0,0,0,0,255,6,0,0,200,0,0,200,1,1,0,-1,0,-1,255,255,255,0,0,0,*,"
            MtextDef = "0,0,0,0,255,255,255,19,-1,Arial,48,,"
            Dim DeskFileName As String
            ' Both pattern images start as blank 128x128 bitmaps.
            VectPoMuster = New Bitmap(128, 128)
            VectPiMuster = New Bitmap(128, 128)
            ' A book opened below keeps the path LoadMiniBook gives it.
            SavePath = DesktopFolderPath + GlobalTitle
            ' LoadMiniBook receives the full path and the part after the last backslash. For
            ' "C:\b\x.mpc", InStrRev gives 5 and Len gives 10, so Right takes 5 characters:
            ' "x.mpc". With no backslash, InStrRev gives 0 and the whole string is used.
            DeskFileName = ExtractString(Command())
            If Not DeskFileName = "" Then
                LoadMiniBook(DeskFileName, Right(DeskFileName, Len(DeskFileName) - InStrRev(DeskFileName, "\")))
            Else
                ' For an empty book, all 49 headers, footers and ObjDt rows are cleared and saved
                ' to ItemsPath. Draw2Pict then runs for indices 0 to 47.
                For X = 0 To 48
                    Header(X) = ""
                    Footer(X) = ""
                Next
                For X = 0 To 48
                    For Y = 0 To 99
                        ObjDt(X, Y) = ""
                    Next
                Next
                SetupWidthHeight()
                DataSave(ItemsPath, 0)
                For X = 0 To 47
                    Draw2Pict(X)
                Next
            End If
            UndoFlag = False
            ModuleInit.InitMain()
            ' Mono leaves the other windows disabled after a dialog that ends by hiding itself.
            ModalDialogs.Install()
            ' Application.Run blocks until MainForm closes, so Main ends with the program.
            Application.Run(MainForm)

        End If
    End Sub


    ''' <summary>
    ''' Returns the string "MacPC Data" or "Win Data" for a recognised signature, and otherwise the
    ''' string "false". The extension must be all upper- or all lower-case, so ".Mpc" is not
    ''' recognised.
    ''' </summary>
    Public Function FormatIsCorrect(ByVal fPath As String, ByVal fName As String) As String
        Dim L As Integer
        Dim Ftyp As Integer
        Dim Compat As String
        Dim FileTyp As String = "false"
        If Right(fName, 4) = ".MPC" Or Right(fName, 4) = ".mpc" Then
            Ftyp = FreeFile()
            FileOpen(Ftyp, fPath, OpenMode.Binary, OpenAccess.Read)
            ' In .MPC files the signature length comes from Get2Bytes. Space(L) then sizes the
            ' string, so FileGet reads exactly L characters.
            L = Get2Bytes(Ftyp)
            Compat = Space(L)
            FileGet(Ftyp, Compat)
            ' Only version v04 of the F0 to F4 variants is accepted.
            If Compat = "MB MacPC F0 Data v04" Or Compat = "MB MacPC F1 Data v04" Or Compat = "MB MacPC F2 Data v04" Or Compat = "MB MacPC F3 Data v04" Or Compat = "MB MacPC F4 Data v04" Then FileTyp = "MacPC Data"
            FileClose(Ftyp)
        End If
        If Right(fName, 4) = ".BPC" Or Right(fName, 4) = ".bpc" Then
            Ftyp = FreeFile()
            FileOpen(Ftyp, fPath, OpenMode.Binary, OpenAccess.Read)
            ' FileGet into an Integer reads four bytes, so in .BPC files the length prefix is 4
            ' bytes wide.
            FileGet(Ftyp, L)
            Compat = Space(L)
            FileGet(Ftyp, Compat)
            ' Versions V02 and V03 of the F0 to F4 variants are accepted.
            If Compat = "MB4Win V02F0" Or Compat = "MB4Win V02F1" Or Compat = "MB4Win V02F2" Or Compat = "MB4Win V02F3" Or Compat = "MB4Win V02F4" Or Compat = "MB4Win V03F0" Or Compat = "MB4Win V03F1" Or Compat = "MB4Win V03F2" Or Compat = "MB4Win V03F3" Or Compat = "MB4Win V03F4" Then FileTyp = "Win Data"
            FileClose(Ftyp)
        End If
        Return FileTyp
    End Function

End Module
