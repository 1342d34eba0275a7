' Edits the sounds of the selected page and a library of small pictures that can be attached to
' them. Each page has 100 object slots kept in shared arrays (ObjIs, ObjDt, ObjX0 to ObjY1,
' Suffix). A slot marked 14 is a sound whose ObjDt reads "order,captionSlot", and its caption
' slot, marked 15, holds rich text placed 60 units to its right. A slot's files are named PMB plus
' 100 * (SelPage - 1) + slot under ItemsPath, followed by the sound suffix, "pict.bmp" for its
' picture, or nothing for the caption. Library pictures are the files TP0, TP1 and so on in
' TeoPictsFolderPath, and their numbers must stay contiguous because the grid, the scroll range
' and every move index them by count. InitSounds and NextSound build the tile list, UpdateSnds and
' UpdateTeoPict repaint the two grids, and a drag starts in either MouseDown handler and ends in
' the form's MouseUp.
Option Strict Off
Option Explicit On
Imports System.IO
Public Class FrmTeoSound

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Number of tiles in the sound grid: InitSounds counts the slots marked 14 and NextSound adds
    ''' one empty tile, so the last tile, index SndNb - 1, holds no sound yet.
    ''' </summary>
    Dim SndNb As Integer
    ''' <summary>
    ''' Number of the library picture in the grid's top-left cell; it is 4 times the scroll value,
    ''' so one scroll step moves one row of four.
    ''' </summary>
    Dim PictsOffset As Integer
    ''' <summary>
    ''' Zero-based display index of the chosen tile; it indexes SndObjPtr, not the slot arrays.
    ''' </summary>
    Dim SelectedSound As Integer
    ''' <summary>
    ''' Number n of the library file TPn picked by the last MouseDown on the picture grid,
    ''' PictsOffset included.
    ''' </summary>
    Dim SelectedPicture As Integer
    ''' <summary>
    ''' Caption size measured by CalcEdfSndSize, read right after each call to set the caption
    ''' slot's ObjX1 and ObjY1.
    ''' </summary>
    Dim EdfSndWidth As Integer
    Dim EdfSndHeight As Integer
    ''' <summary>
    ''' Maps display index to slot: SndObjPtr(k) is the slot of the sound whose order number is k +
    ''' 1.
    ''' </summary>
    Dim SndObjPtr(99) As Integer
    ''' <summary>
    ''' The picture grid as last painted by UpdateTeoPict; CanTeoBiller_MouseDown cuts a cell out of
    ''' it for the drag image.
    ''' </summary>
    Dim TeoPicts As Bitmap
    ''' <summary>
    ''' Grid a drag started from, "CanSnd" or "CanTeoBiller"; MouseUp branches on it and then
    ''' empties it.
    ''' </summary>
    Dim DragSource As String
    ''' <summary>
    ''' Set by either MouseDown handler and cleared by MouseUp; while it is True, MouseMove makes
    ''' DragBox follow the pointer.
    ''' </summary>
    Dim MouseIsDown As Boolean
    ''' <summary>
    ''' Pointer position inside DragBox at grab time, so MouseMove keeps the same grab point while
    ''' moving it.
    ''' </summary>
    Dim OfsX, OfsY As Integer

    Private Sub FrmTeoSound_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Left = (Screen.PrimaryScreen.Bounds.Width - Width) \ 2
        Top = (Screen.PrimaryScreen.Bounds.Height - Height) \ 2
        ' Lets the picture grid take files dropped from outside; CanTeoBiller_DragEnter and
        ' CanTeoBiller_DragDrop handle them.
        CanTeoBiller.AllowDrop = True
    End Sub

    ''' <summary>
    ''' Rebuilds SndNb and SndObjPtr from the page's slots: it first counts the slots marked 14,
    ''' then for each order number j from 1 to that count finds the slot whose first ObjDt field is
    ''' j. Setting i to 99 ends the inner search at the first match. An order number that no slot
    ''' carries leaves SndObjPtr(j - 1) with its earlier value. It ends by repainting the sound
    ''' grid.
    ''' </summary>
    Public Sub InitSounds()
        Dim i As Integer
        SndNb = 0
        For i = 0 To 99
            If ObjIs(SelPage - 1, i) = 14 Then SndNb = SndNb + 1
        Next
        For j As Integer = 1 To SndNb
            For i = 0 To 99
                If ObjIs(SelPage - 1, i) = 14 Then
                    If Val(nthfield(ObjDt(SelPage - 1, i), 1)) = j Then
                        SndObjPtr(j - 1) = i : i = 99
                    End If
                End If
            Next
        Next
        UpdateSnds()
    End Sub

    ''' <summary>
    ''' Appends one tile and selects it. The slot comes from PtrToNextFreeObject, and its ObjDt
    ''' becomes "0," plus the first later slot whose ObjIs is 0, which reserves that slot for the
    ''' caption. Recording or loading replaces the 0 with the order number. ObjIs of the new slot is
    ''' not set here, so InitSounds does not count it until a sound is recorded or loaded into it.
    ''' </summary>
    Public Sub NextSound()
        Dim i As Integer
        ObjPtr = PtrToNextFreeObject(SelPage - 1)
        For i = (ObjPtr + 1) To 99
            ' Str puts a leading space before the number, which Val skips when the field is read
            ' back; if no free slot follows, ObjDt keeps its earlier text.
            If ObjIs(SelPage - 1, i) = 0 Then ObjDt(SelPage - 1, ObjPtr) = "0," & Str(i) : i = 99
        Next
        SndNb = SndNb + 1
        EdfSnd.Text = ""
        SelectedSound = SndNb - 1
        SndObjPtr(SelectedSound) = ObjPtr
        Dim i1 As Integer
        Dim i2 As Integer
        ' Lays the sound out on the page in rows of four, 64 units apart, each box 80 across. For
        ' the sixth sound, i2 = 5 \ 4 = 1 and i1 = 5 - 4 = 1, which gives the box 65,65 to
        ' 145,145.
        i2 = (SndNb - 1) \ 4
        i1 = SndNb - 1 - 4 * i2
        ObjX0(SelPage - 1, SndObjPtr(SelectedSound)) = 1 + (4 * i1) * 16
        ObjY0(SelPage - 1, SndObjPtr(SelectedSound)) = 1 + (4 * i2) * 16
        ObjX1(SelPage - 1, SndObjPtr(SelectedSound)) = 81 + (4 * i1) * 16
        ObjY1(SelPage - 1, SndObjPtr(SelectedSound)) = 81 + (4 * i2) * 16
    End Sub

    ''' <summary>
    ''' Sets the picture grid's scroll range from the file count of the current library as (nfiles -
    ''' 16) \ 4 + 1: 30 files give 14 \ 4 + 1 = 4. Sixteen files or fewer give 1 or less, and the
    ''' maximum falls back to 1.
    ''' </summary>
    Public Sub RecalcScbMax()
        Dim folder As Scripting.Folder
        Dim nfiles As Integer
        Dim fs As New Scripting.FileSystemObject
        fs = CreateObject("Scripting.FileSystemObject")
        ' Counts the files of the selected library.
        folder = fs.GetFolder(TeoPictsFolderPath)
        nfiles = folder.Files.Count()
        Dim scbmax As Integer
        scbmax = (nfiles - 16) \ 4 + 1
        If scbmax > 1 Then
            ScbPicts.Maximum = scbmax
        Else
            ScbPicts.Maximum = 1
        End If
    End Sub

    ''' <summary>
    ''' Repaints the whole sound grid into a new bitmap, four tiles to a row, 83 pixels apart across
    ''' and 86 down. A tile shows its pict.bmp when that file exists. Without a picture it shows
    ''' ImgTeo image 0 if the sound file exists and image 2 if not, and a picture with no sound file
    ''' gets image 1 laid over it. The selected tile gets a blue frame and its caption loaded into
    ''' EdfSnd; every other tile gets a white frame, which erases an earlier selection.
    ''' </summary>
    Public Sub UpdateSnds()
        Dim Cp As Graphics
        Dim x, y As Integer
        Dim ExistT As Boolean
        Dim ExistW As Boolean
        Dim BvbPict As Bitmap
        Dim BmpA As Bitmap
        Dim fs As New Scripting.FileSystemObject
        fs = CreateObject("Scripting.FileSystemObject")
        BmpA = New Bitmap(CanSnd.Width, CanSnd.Height)
        CanSnd.Image = BmpA
        Cp = Graphics.FromImage(BmpA)
        Cp.Clear(Color.White)
        Cp.DrawRectangle(New Pen(Color.Black), 0, 0, CanSnd.Width - 1, CanSnd.Height - 1)
        ' Row separators between the tiles, one every 86 pixels.
        Cp.DrawLine(New Pen(Color.Black), 0, 86, 500, 86)
        Cp.DrawLine(New Pen(Color.Black), 0, 172, 500, 172)
        Cp.DrawLine(New Pen(Color.Black), 0, 258, 500, 258)
        Cp.DrawLine(New Pen(Color.Black), 0, 344, 500, 344)
        For i As Integer = 0 To SndNb - 1
            y = i \ 4
            x = i - y * 4
            ' File names use the page-wide number 100 * (SelPage - 1) + slot, so slot 7 on page 3
            ' is PMB207.
            ExistT = fs.FileExists(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + SndObjPtr(i))) & "pict.bmp")
            ExistW = fs.FileExists(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + SndObjPtr(i))) & Suffix(SelPage - 1, SndObjPtr(i)))
            Cp.FillRectangle(New SolidBrush(Color.White), 4 + x * 83, 4 + y * 86, 78, 78)
            If Not ExistT Then
                Cp.DrawImage(DataForm.ImgTeo.Images(2), 3 + x * 83, 3 + y * 86, 80, 80)
            Else
                BvbPict = Bitmap.FromFile(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + SndObjPtr(i))) & "pict.bmp")
                Cp.DrawImage(BvbPict, 3 + x * 83, 3 + y * 86, 80, 80)
                BvbPict.Dispose()
            End If
            If ExistT And Not ExistW Then
                BvbPict = Bitmap.FromFile(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + SndObjPtr(i))) & "pict.bmp")
                Cp.DrawImage(BvbPict, 3 + x * 83, 3 + y * 86, 80, 80)
                BvbPict.Dispose()
                Cp.DrawImage(DataForm.ImgTeo.Images(1), 3 + x * 83, 3 + y * 86, 80, 80)
            End If
            If Not ExistT And ExistW Then
                Cp.FillRectangle(New SolidBrush(Color.White), 4 + x * 83, 4 + y * 86, 78, 78)
                Cp.DrawImage(DataForm.ImgTeo.Images(0), 3 + x * 83, 3 + y * 86, 80, 80)
            End If
            Cp.DrawRectangle(New Pen(Color.Black), 3 + x * 83, 3 + y * 86, 80, 80)
            If SelectedSound = i Then
                Cp.DrawRectangle(New Pen(Color.Blue), 2 + x * 83, 2 + y * 86, 82, 82)
                Dim Ptr As Integer
                ' The caption slot is the second field of the sound's ObjDt, and its rich-text
                ' file has no suffix.
                Ptr = Val(nthfield(ObjDt(SelPage - 1, SndObjPtr(SelectedSound)), 2))
                If fs.FileExists(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + Ptr))) Then
                    EdfSnd.LoadFile(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + Ptr)))
                End If
            Else
                Cp.DrawRectangle(New Pen(Color.White), 2 + x * 83, 2 + y * 86, 82, 82)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Measures the caption in EdfSnd into EdfSndWidth and EdfSndHeight, and sets ObjDt of the
    ''' caption slot Pointer to "-1" when the caption is empty and to "1" otherwise. An empty
    ''' caption gets a fixed 336 by 110. Callers must read the two sizes right after calling it.
    ''' </summary>
    Private Sub CalcEdfSndSize(ByVal Pointer As Integer)
        Dim BvbGraphic As Bitmap
        Dim Gp As Graphics
        Dim i, j As Integer
        Dim CharH, CharW, MaxCharH, MaxCharW, TexH, TexW As Integer
        Dim BvbFont As Font
        Dim BvbFColor As Color
        Dim MeasureString As SizeF
        Dim BvbNbLines As Integer
        Dim BvbNbChars As Integer
        If EdfSnd.Text = "" Then
            EdfSndWidth = 336 : EdfSndHeight = 110 : ObjDt(SelPage - 1, Pointer) = "-1"
        Else
            ObjDt(SelPage - 1, Pointer) = "1"
            BvbGraphic = New Bitmap(1, 1)
            Gp = Graphics.FromImage(BvbGraphic)
            CharH = 0
            EdfSnd.SelectionStart = 0 : EdfSnd.SelectionLength = 1
            BvbNbChars = 0
            ' Walks each line one character at a time and selects each one to read its own font,
            ' so mixed fonts are measured. CharW builds up the line's width through CharSize and
            ' the added CharWidth, and CharH keeps the tallest font height on the line. The result
            ' is the widest line plus 20, by the sum of the line heights.
            For i = 0 To EdfSnd.Lines.GetLength(0) - 1
                BvbNbLines = Len(EdfSnd.Lines.GetValue(i))
                ' The range runs one past the line's last character so the line break is included,
                ' and after the loop j is one more again, where the next line starts: for lines
                ' "ab" and "c" the first pass covers positions 0 to 2 and the second starts at 3.
                For j = BvbNbChars To (BvbNbChars + BvbNbLines)
                    EdfSnd.SelectionStart = j
                    EdfSnd.SelectionLength = 1
                    BvbFont = EdfSnd.SelectionFont
                    BvbFColor = EdfSnd.SelectionColor
                    MeasureString = Gp.MeasureString(EdfSnd.SelectedText, BvbFont)
                    CharSize(EdfSnd.SelectedText, CharW, TexH, MeasureString, BvbFont, Gp)
                    CharW = CharW + CharWidth
                    If BvbFont.Height > CharH Then
                        CharH = BvbFont.Height
                    End If
                Next
                If CharW > MaxCharW Then MaxCharW = CharW
                MaxCharH = MaxCharH + CharH
                CharH = 0
                CharW = 0
                EdfSndWidth = MaxCharW + 20
                EdfSndHeight = MaxCharH - (CharH \ 2)
                BvbNbChars = j
            Next
        End If
    End Sub

    ''' <summary>
    ''' Paints up to 20 library pictures, from TP PictsOffset onward, into a new 325 by 406 bitmap
    ''' in 81-pixel cells, four across, then draws the grid lines over them. A missing file number
    ''' leaves its cell blank, and white in each picture is made transparent before drawing.
    ''' </summary>
    Public Sub UpdateTeoPict()
        Dim fs As New Scripting.FileSystemObject
        Dim BvbPict As Bitmap
        Dim i As Integer
        TeoPicts = New Bitmap(325, 406)
        CanTeoBiller.Image = TeoPicts
        Dim Cp As Graphics = Graphics.FromImage(TeoPicts)
        Cp.Clear(Color.White)
        Dim folder As Scripting.Folder
        Dim nfiles As Integer
        fs = CreateObject("Scripting.FileSystemObject")
        folder = fs.GetFolder(TeoPictsFolderPath)
        Dim x, y As Integer
        nfiles = folder.Files.Count()
        ' Caps the loop at index 19, the last of the 20 cells.
        If nfiles > 19 Then nfiles = 19
        For i = 0 To nfiles
            y = i \ 4
            x = i - 4 * y
            If fs.FileExists(TeoPictsFolderPath & "\TP" & LTrim(Str(i + PictsOffset))) Then
                BvbPict = Bitmap.FromFile(TeoPictsFolderPath & "\TP" & LTrim(Str(i + PictsOffset)))
                BvbPict.MakeTransparent(Color.White)
                ' Each picture is drawn at its own size from the cell's corner; pictures dropped
                ' into the library are saved at 80 by 80, which fits in a cell.
                Cp.DrawImage(BvbPict, x * 81, y * 81)
                BvbPict.Dispose()
            End If
        Next
        Cp.DrawRectangle(New Pen(Color.Black), 0, 0, TeoPicts.Width - 1, TeoPicts.Height - 1)
        For i = 1 To 3
            Cp.DrawLine(New Pen(Color.Black), (i * 81), 0, i * 81, TeoPicts.Height - 1)
        Next
        For i = 1 To 4
            Cp.DrawLine(New Pen(Color.Black), 0, (i * 81), TeoPicts.Width - 1, i * 81)
        Next
    End Sub

    ''' <summary>
    ''' Hands over to DlgEdit: closes the MCI wave device, clears the player's file, gives DlgEdit
    ''' this form's position and size, shows it and hides this form.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PubCancel.Click
        MainForm.MCIwave.Command = "Close"
        DlgMovie.MP.FileName = ""
        MainForm.MCIwave.Command = "Close"
        DlgEdit.Top = Top
        DlgEdit.Left = Left
        DlgEdit.Width = Width
        DlgEdit.Height = Height
        DlgEdit.Show()
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Picks a tile from the click point with 85-pixel cells offset by 3: a click at 200,100 gives
    ''' column 197 \ 85 = 2 and row 97 \ 85 = 1, which is tile 6. A tile with a sound loads its
    ''' caption and starts a drag of its picture. The last tile, which has no sound yet, is only
    ''' selected and redrawn, and clicks beyond it do nothing.
    ''' </summary>
    Private Sub CanSnd_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CanSnd.MouseDown
        Dim Ptr As Integer
        Dim i2, i1 As Integer
        i1 = (e.X - 3) \ 85
        i2 = (e.Y - 3) \ 85
        If i1 + 4 * i2 < SndNb - 1 Then
            SelectedSound = i1 + 4 * i2
            Ptr = Val(nthfield(ObjDt(SelPage - 1, SndObjPtr(SelectedSound)), 2))
            EdfSnd.LoadFile(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + Ptr)))
            Dim BvbBmp As Bitmap
            Dim BvbBmpD As Bitmap
            Dim Gp As Graphics
            BvbBmpD = New Bitmap(DragBox.Width, DragBox.Height)
            DragBox.Image = BvbBmpD
            Gp = Graphics.FromImage(BvbBmpD)
            ' As UpdateSnds draws the tiles: a sound without a picture shows ImgTeo's image 2.
            If FileDoesExist(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + SndObjPtr(SelectedSound))) & "pict.bmp") Then
                BvbBmp = Bitmap.FromFile(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + SndObjPtr(SelectedSound))) & "pict.bmp")
            Else : BvbBmp = DataForm.ImgTeo.Images(2)
            End If
            Gp.DrawImage(BvbBmp, New Rectangle(0, 0, DragBox.Width, DragBox.Height))
            Gp.DrawRectangle(New Pen(Color.Black), New Rectangle(0, 0, DragBox.Width - 1, DragBox.Height - 1))
            BvbBmp.Dispose()
            ' DragBox snaps to the 81-pixel cell under the pointer, and OfsX and OfsY record where
            ' the pointer sits inside it.
            DragBox.Left = CanSnd.Left + (81 * Int(e.X / 81))
            DragBox.Top = CanSnd.Top + (81 * Int(e.Y / 81))
            DragBox.Visible = True
            DragSource = "CanSnd"
            MouseIsDown = True
            OfsX = CanSnd.Left + e.X - DragBox.Left
            OfsY = CanSnd.Top + e.Y - DragBox.Top
            ' These controls stay disabled until FrmTeoSound_MouseUp enables them again.
            CanTeoBiller.Enabled = False
            CanSnd.Enabled = False
            DragBox.Enabled = False
            EdfSnd.Enabled = False
            ScbPicts.Enabled = False
            BvBNewSnd.Enabled = False
            BvbSteft.Enabled = False
            PubLoad.Enabled = False
            PuBRecord.Enabled = False
            BvbPlay.Enabled = False
            BvbAllToun.Enabled = False
            ImgCorbeille.Enabled = False
            BvbTeoPictLib.Enabled = False
            BvbLibCreate.Enabled = False
            BvbLibRename.Enabled = False
            BvbLibDelete.Enabled = False
        End If
        ' Selecting the empty last tile makes it the target of the next recording or loaded file.
        If i1 + 4 * i2 = SndNb - 1 Then
            SelectedSound = i1 + 4 * i2
            UpdateSnds()
        End If
    End Sub

    ''' <summary>
    ''' Toggles recording through MCI. The first click shows RecBox, opens a new waveaudio device as
    ''' RecWaveFile and starts recording. The second click saves the recording to temprec.wav under
    ''' DocPath, closes the device and makes the file the selected sound. The old sound file is
    ''' removed under its old suffix first, because the copy always ends in .wav.
    ''' </summary>
    Private Sub PuBRecord_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PuBRecord.Click
        Dim returnstring As String
        Dim fs As New Scripting.FileSystemObject
        fs = CreateObject("Scripting.FileSystemObject")
        If Not RecBox.Visible Then
            MainForm.MCIwave.Command = "Close"
            DlgMovie.MP.FileName = ""
            RecBox.Visible = True
            RecBox.Refresh()
            DlgRecordSnd.Refresh()
            Dim returnint As Long
            returnstring = "Open new type waveaudio alias RecWaveFile"
            returnint = mciSendString(returnstring, Nothing, 0, 0)
            returnstring = "Record RecWaveFile"
            returnint = mciSendString(returnstring, Nothing, 0, 0)
        Else
            RecBox.Visible = False
            DlgRecordSnd.Refresh()
            Dim FileName As String
            Dim returnint As Long
            FileName = DosPath(DocPath & "\") & "temprec.wav"
            returnstring = "Save RecWaveFile " & FileName
            returnint = mciSendString(returnstring, Nothing, 0, 0)
            returnstring = "Close RecWaveFile"
            returnint = mciSendString(returnstring, Nothing, 0, 0)
            DlgMovie.MP.FileName = ""
            DeletePath(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + SndObjPtr(SelectedSound))) & Suffix(SelPage - 1, SndObjPtr(SelectedSound)))
            fs.CopyFile(DocPath & "\temprec.wav", ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + SndObjPtr(SelectedSound))) & ".wav", True)
            ObjIs(SelPage - 1, SndObjPtr(SelectedSound)) = 14
            Suffix(SelPage - 1, SndObjPtr(SelectedSound)) = ".wav"
            ' An empty caption gets a default "Teo n" with the tile's one-based number.
            If EdfSnd.Text = "" Then EdfSnd.Text = "Teo " & Str(SelectedSound + 1) & Chr(13)
            Dim Ptr As Integer
            Ptr = Val(nthfield(ObjDt(SelPage - 1, SndObjPtr(SelectedSound)), 2))
            ' The caption is measured before its box is written, because the box's right and
            ' bottom come from EdfSndWidth and EdfSndHeight. ObjDt is then rewritten with the
            ' tile's order number, which replaces the 0 that NextSound stored. The caption slot is
            ' marked 15 and placed 60 to the right of the sound.
            CalcEdfSndSize(Ptr)
            ObjDt(SelPage - 1, SndObjPtr(SelectedSound)) = LTrim(Str(SelectedSound + 1)) & "," & LTrim(Str(Ptr))
            ObjIs(SelPage - 1, Ptr) = 15
            ObjX0(SelPage - 1, Ptr) = ObjX0(SelPage - 1, SndObjPtr(SelectedSound)) + 60
            ObjY0(SelPage - 1, Ptr) = ObjY0(SelPage - 1, SndObjPtr(SelectedSound))
            ObjX1(SelPage - 1, Ptr) = ObjX0(SelPage - 1, Ptr) + EdfSndWidth
            ObjY1(SelPage - 1, Ptr) = ObjY0(SelPage - 1, Ptr) + EdfSndHeight
            ' The old caption file is removed before the rich text is saved under the same name.
            DeletePath(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + Ptr)))
            EdfSnd.SaveFile(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + Ptr)), RichTextBoxStreamType.RichText)
            UpdateSnds()
        End If
    End Sub

    ''' <summary>
    ''' Follows the same steps as the second recording click, but takes the sound from a .wav file
    ''' the user picks, and leaves the caption text as it is. The grid is repainted whenever the
    ''' dialog returns OK.
    ''' </summary>
    Private Sub ButLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PubLoad.Click
        Dim fs As New Scripting.FileSystemObject
        fs = CreateObject("Scripting.FileSystemObject")
        MainForm.OpenFileDlg.Filter = "Sounds (*.wav)|*.wav"
        If MainForm.OpenFileDlg.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            If MainForm.OpenFileDlg.FileName <> "" And FileDoesExist(MainForm.OpenFileDlg.FileName) Then
                MainForm.MCIwave.Command = "Close"
                DlgMovie.MP.FileName = ""
                DeletePath(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + SndObjPtr(SelectedSound))) & Suffix(SelPage - 1, SndObjPtr(SelectedSound)))
                fs.CopyFile(MainForm.OpenFileDlg.FileName, ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + SndObjPtr(SelectedSound))) & ".wav", True)
                ObjIs(SelPage - 1, SndObjPtr(SelectedSound)) = 14
                Suffix(SelPage - 1, SndObjPtr(SelectedSound)) = ".wav"
                Dim Ptr As Integer
                Ptr = Val(nthfield(ObjDt(SelPage - 1, SndObjPtr(SelectedSound)), 2))
                CalcEdfSndSize(Ptr)
                ' Str leaves a leading space before each number here, which Val ignores when the
                ' fields are read back.
                ObjDt(SelPage - 1, SndObjPtr(SelectedSound)) = Str(SelectedSound + 1) & "," & Str(Ptr)
                ObjIs(SelPage - 1, Ptr) = 15
                ObjX0(SelPage - 1, Ptr) = ObjX0(SelPage - 1, SndObjPtr(SelectedSound)) + 60
                ObjY0(SelPage - 1, Ptr) = ObjY0(SelPage - 1, SndObjPtr(SelectedSound))
                ObjX1(SelPage - 1, Ptr) = ObjX0(SelPage - 1, Ptr) + EdfSndWidth
                ObjY1(SelPage - 1, Ptr) = ObjY0(SelPage - 1, Ptr) + EdfSndHeight
                EdfSnd.SaveFile(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + Ptr)), RichTextBoxStreamType.RichText)
            End If
            UpdateSnds()
        End If
    End Sub

    Private Sub ScbPicts_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ScbPicts.ValueChanged
        ' Scroll value 2, for example, makes the grid start at TP8.
        PictsOffset = 4 * ScbPicts.Value
        UpdateTeoPict()
    End Sub

    Private Sub BvBNewSnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BvBNewSnd.Click
        ' Recounts the sounds, appends a new empty tile and selects it, then repaints.
        InitSounds() : NextSound() : UpdateSnds()
    End Sub

    ''' <summary>
    ''' Enters caption editing: sets TextIsEdited, shows BvbFinito with the LangRef(73) text for the
    ''' current language, hides the cancel button, and disables the other controls while enabling
    ''' EdfSnd. BvbFinito_Click reverses these steps.
    ''' </summary>
    Private Sub BvbSteft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BvbSteft.Click
        If Not BvbFinito.Visible Then
            TextIsEdited = 1
            BvbFinito.Visible = True
            BvbFinito.Text = nthfield(LangRef(73), Sprooch + 1)
            PubCancel.Visible = False
            CanSnd.Enabled = False
            CanTeoBiller.Enabled = False
            PuBRecord.Enabled = False
            PubLoad.Enabled = False
            BvbPlay.Enabled = False
            BvbSteft.Enabled = False
            BvbAllToun.Enabled = False
            BvBNewSnd.Enabled = False
            BvbLibCreate.Enabled = False
            BvbLibRename.Enabled = False
            BvbLibDelete.Enabled = False
            EdfSnd.Enabled = True
            DlgTextPalette.Height = 158
            ' Opens the text palette centred above EdfSnd with a 4-pixel gap, placed from
            ' DlgTeoSound's coordinates.
            InitTextPalette(EdfSnd, DlgTeoSound.Left + EdfSnd.Left + (EdfSnd.Width - DlgTextPalette.Width) \ 2, DlgTeoSound.Top + EdfSnd.Top - DlgTextPalette.Height - 4)
        End If
    End Sub

    ''' <summary>
    ''' Plays the page's sounds one after another in order 1, 2 and so on. For each number it finds
    ''' the matching slot, starts the file in DlgMovie.MP and runs DoEvents until DlgMovie sets
    ''' SndIsOver. The form stays responsive, but this handler returns only after the last sound
    ''' ends. NbSons starts at 1, so the outer loop runs once for each slot marked 14.
    ''' </summary>
    Private Sub BvbAllToun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BvbAllToun.Click
        Dim NbSons As Integer
        Dim i, j As Integer
        NbSons = 1
        For j = 0 To 99
            If ObjIs(SelPage - 1, j) = 14 Then NbSons = NbSons + 1
        Next
        For i = 1 To NbSons - 1
            For j = 0 To 99
                If ObjIs(SelPage - 1, j) = 14 And Val(nthfield(ObjDt(SelPage - 1, j), 1)) = i Then
                    MainForm.MCIwave.Command = "Close"
                    DlgMovie.MP.FileName = ""
                    DlgMovie.MP.FileName = ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + j)) & Suffix(SelPage - 1, j)
                    DlgMovie.SndIsOver = False
                    DlgMovie.MP.Play()
                    Do
                        System.Windows.Forms.Application.DoEvents()
                    Loop Until DlgMovie.SndIsOver = True
                    ' Ends the search once the numbered sound has played; a number that no slot
                    ' carries is skipped.
                    j = 99
                End If
            Next
        Next
    End Sub

    Private Sub BvbTeoPictLib_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BvbTeoPictLib.SelectedIndexChanged
        ' Switches the library to the chosen subfolder of DocPath\Teo pictures. The library named
        ' Standard can be neither renamed nor deleted. The scroll range is recalculated before the
        ' grid is repainted.
        TeoPictsFolderPath = DocPath & "\Teo pictures\" & BvbTeoPictLib.Text
        If BvbTeoPictLib.Text <> "Standard" Then
            BvbLibRename.Enabled = True : BvbLibDelete.Enabled = True
        Else
            BvbLibRename.Enabled = False : BvbLibDelete.Enabled = False
        End If
        RecalcScbMax()
        UpdateTeoPict()
    End Sub

    Private Sub BvbTeoPictLib_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BvbTeoPictLib.SelectedValueChanged

    End Sub

    Private Sub CanSnd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CanSnd.Click

    End Sub

    ''' <summary>
    ''' Ends a drag started by either MouseDown handler. It enables the controls again and then acts
    ''' on where the drag ended. If the trash shows ImgCorbeilleD, the dragged item is deleted.
    ''' Otherwise a drop on the picture grid reorders the library, and a drop on the sound grid
    ''' either attaches a library picture or reorders the sounds. The hit tests compare e.X and e.Y
    ''' with the grids' Left and Top, in the form's coordinates.
    ''' </summary>
    Private Sub FrmTeoSound_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseUp
        Dim Departure, Destination As Integer
        Dim j, k As Integer
        Dim i As Integer
        Dim nfiles As Integer
        Dim folder As Scripting.Folder
        Dim staddr As String
        Dim fs As New Scripting.FileSystemObject
        fs = CreateObject("Scripting.FileSystemObject")
        MouseIsDown = False
        DragBox.Visible = False
        CanTeoBiller.Enabled = True
        CanSnd.Enabled = True
        DragBox.Enabled = True
        ScbPicts.Enabled = True
        BvBNewSnd.Enabled = True
        BvbSteft.Enabled = True
        PubLoad.Enabled = True
        PuBRecord.Enabled = True
        BvbPlay.Enabled = True
        BvbAllToun.Enabled = True
        ImgCorbeille.Enabled = True
        BvbTeoPictLib.Enabled = True

        BvbLibCreate.Enabled = True
        If DlgTeoSound.BvbTeoPictLib.Text <> "Standard" Then
            BvbLibRename.Enabled = True : BvbLibDelete.Enabled = True
        End If
        LabLib.Enabled = True
        ' MouseMove shows ImgCorbeilleD only while DragBox overlaps the trash, so this image
        ' reference decides whether the item is deleted.
        If ImgCorbeille.Image Is DataForm.ImgCorbeilleD.Image Then
            If DragSource = "CanTeoBiller" Then
                folder = fs.GetFolder(TeoPictsFolderPath)
                ' The count is taken before the delete, so nfiles is the last file number, and the
                ' later files move down one to keep the numbers contiguous. Deleting TP2 of TP0 to
                ' TP5 renames TP3 to TP2, TP4 to TP3 and TP5 to TP4.
                nfiles = folder.Files.Count() - 1
                DeletePath(TeoPictsFolderPath & "\TP" & LTrim(Str(SelectedPicture)))
                For i = SelectedPicture + 1 To nfiles
                    Rename(TeoPictsFolderPath & "\TP" & LTrim(Str(i)), TeoPictsFolderPath & "\TP" & LTrim(Str(i - 1)))
                Next
                UpdateTeoPict()
            End If
            If DragSource = "CanSnd" Then
                If SndNb > 0 Then
                    ' Clears the sound slot and its files, then the caption slot; Ptr has to be
                    ' read before the sound's ObjDt is emptied.
                    ObjX0(SelPage - 1, SndObjPtr(SelectedSound)) = 0
                    ObjX1(SelPage - 1, SndObjPtr(SelectedSound)) = 0
                    ObjY0(SelPage - 1, SndObjPtr(SelectedSound)) = 0
                    ObjY1(SelPage - 1, SndObjPtr(SelectedSound)) = 0
                    ObjIs(SelPage - 1, SndObjPtr(SelectedSound)) = 0
                    DeletePath(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + SndObjPtr(SelectedSound))) & Suffix(SelPage - 1, SndObjPtr(SelectedSound)))
                    DeletePath(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + SndObjPtr(SelectedSound))) & "pict.bmp")
                    Dim Ptr As Integer
                    Ptr = Val(nthfield(ObjDt(SelPage - 1, SndObjPtr(SelectedSound)), 2))
                    ObjDt(SelPage - 1, SndObjPtr(SelectedSound)) = ""
                    ObjX0(SelPage - 1, Ptr) = 0
                    ObjX1(SelPage - 1, Ptr) = 0
                    ObjY0(SelPage - 1, Ptr) = 0
                    ObjY1(SelPage - 1, Ptr) = 0
                    ObjIs(SelPage - 1, Ptr) = 0
                    ObjDt(SelPage - 1, Ptr) = ""
                    DeletePath(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + Ptr)))
                    ' Each sound after the deleted one gets its order number lowered by one, and
                    ' the text after the first field, comma included, is kept: the sound at index
                    ' 4 reading "5,12" becomes "4,12".
                    For j = SelectedSound + 1 To SndNb - 1
                        staddr = ObjDt(SelPage - 1, SndObjPtr(j))
                        ObjDt(SelPage - 1, SndObjPtr(j)) = LTrim(Str(j)) & Microsoft.VisualBasic.Right(staddr, Len(staddr) - Len(nthfield(staddr, 1)))
                    Next j
                    ' Rebuilds the tile list from the renumbered slots and appends a fresh empty
                    ' tile.
                    InitSounds() : NextSound() : UpdateSnds()
                End If
            End If
            ' Puts the normal trash image back for the next drag.
            ImgCorbeille.Image = DataForm.ImgCorbeille.Image
        Else
            If e.X > CanTeoBiller.Left And e.X < (CanTeoBiller.Left + CanTeoBiller.Width) And e.Y > CanTeoBiller.Top And e.Y < (CanTeoBiller.Top + CanTeoBiller.Height) Then
                If DragSource = "CanTeoBiller" Then
                    ' The target number is the cell under the drop point plus PictsOffset, capped
                    ' at the last file.
                    Departure = Int((e.X - CanTeoBiller.Left) / 81) + (4 * Int((e.Y - CanTeoBiller.Top) / 81)) + PictsOffset
                    folder = fs.GetFolder(TeoPictsFolderPath)
                    nfiles = folder.Files.Count() - 1
                    If Departure > nfiles Then Departure = nfiles
                    ' Moves TP SelectedPicture to the target number: the file is parked as TPswap,
                    ' the files between shift one step toward the gap, and TPswap is renamed into
                    ' place. Moving 5 to 2 renames TP5 to TPswap, TP4 to TP5, TP3 to TP4, TP2 to
                    ' TP3 and TPswap to TP2. The loop direction keeps each rename clear of an
                    ' existing name.
                    If Departure <> SelectedPicture Then
                        Rename(TeoPictsFolderPath & "\TP" & LTrim(Str(SelectedPicture)), TeoPictsFolderPath & "\TPswap")
                        If Departure < SelectedPicture Then
                            For k = SelectedPicture - 1 To Departure Step -1
                                Rename(TeoPictsFolderPath & "\TP" & LTrim(Str(k)), TeoPictsFolderPath & "\TP" & LTrim(Str(k + 1)))
                            Next
                            Rename(TeoPictsFolderPath & "\TPswap", TeoPictsFolderPath & "\TP" & LTrim(Str(Departure)))
                        Else
                            For k = SelectedPicture + 1 To Departure
                                Rename(TeoPictsFolderPath & "\TP" & LTrim(Str(k)), TeoPictsFolderPath & "\TP" & LTrim(Str(k - 1)))
                            Next
                            Rename(TeoPictsFolderPath & "\TPswap", TeoPictsFolderPath & "\TP" & LTrim(Str(Departure)))
                        End If
                    End If
                    UpdateTeoPict()
                End If
            ElseIf e.X > CanSnd.Left And e.X < (CanSnd.Left + CanSnd.Width) And e.Y > CanSnd.Top And e.Y < (CanSnd.Top + CanSnd.Height) Then
                If DragSource = "CanTeoBiller" Then
                    ' Attaches the dragged picture to the tile under the drop point, found with
                    ' the 85-pixel cells of CanSnd_MouseDown. The picture is saved as that slot's
                    ' pict.bmp, which UpdateSnds then draws on the tile.
                    Departure = (e.X - CanSnd.Left - 3) \ 85
                    Destination = (e.Y - CanSnd.Top - 3) \ 85
                    ' Tiles past the new sound hold no sound.
                    If Departure + 4 * Destination < SndNb Then
                    SelectedSound = Departure + 4 * Destination
                    Dim BvbPict As Bitmap
                    BvbPict = Bitmap.FromFile(TeoPictsFolderPath & "\TP" & LTrim(Str(SelectedPicture)))
                    BvbPict.Save(ItemsPath & "PMB" & LTrim(Str(SndObjPtr(SelectedSound) + (100 * (SelPage - 1)))) & "pict.bmp")
                    BvbPict.Dispose()
                    UpdateSnds()
                    End If
                End If
                If DragSource = "CanSnd" Then
                    ' Reorders sounds by rewriting the first ObjDt field. A drop on an earlier
                    ' tile gives the moved sound that tile's number and shifts the ones between
                    ' up: moving index 3 to 1 numbers it 2, and indices 1 and 2 become 3 and 4. A
                    ' drop on a later tile below SndNb places it just before that tile: moving 1
                    ' to 4 numbers it 4, and indices 2 and 3 become 2 and 3. A drop on the next
                    ' tile leaves the numbers as they are.
                    Destination = (e.X - CanSnd.Left - 3) \ 85 + (4 * ((e.Y - CanSnd.Top - 3) \ 85))
                    If Destination <> SelectedSound Then
                        If Destination < SelectedSound + 1 Then
                            staddr = ObjDt(SelPage - 1, SndObjPtr(SelectedSound))
                            ObjDt(SelPage - 1, SndObjPtr(SelectedSound)) = LTrim(Str(Destination + 1)) & Microsoft.VisualBasic.Right(staddr, Len(staddr) - Len(nthfield(staddr, 1)))
                            For j = Destination To SelectedSound - 1
                                staddr = ObjDt(SelPage - 1, SndObjPtr(j))
                                ObjDt(SelPage - 1, SndObjPtr(j)) = LTrim(Str(j + 2)) & Microsoft.VisualBasic.Right(staddr, Len(staddr) - Len(nthfield(staddr, 1)))
                            Next j
                        End If
                        If Destination > SelectedSound + 1 Then
                            If Destination < SndNb Then
                                staddr = ObjDt(SelPage - 1, SndObjPtr(SelectedSound))
                                ObjDt(SelPage - 1, SndObjPtr(SelectedSound)) = LTrim(Str(Destination)) & Microsoft.VisualBasic.Right(staddr, Len(staddr) - Len(nthfield(staddr, 1)))
                                For j = SelectedSound + 1 To Destination - 1
                                    staddr = ObjDt(SelPage - 1, SndObjPtr(j))
                                    ObjDt(SelPage - 1, SndObjPtr(j)) = LTrim(Str(j)) & Microsoft.VisualBasic.Right(staddr, Len(staddr) - Len(nthfield(staddr, 1)))
                                Next j
                            End If
                        End If
                        ' Rebuilds SndObjPtr from the new order numbers, in the same way as
                        ' InitSounds.
                        For i = 1 To SndNb
                            For j = 0 To 99
                                If ObjIs(SelPage - 1, j) = 14 Then
                                    If Val(nthfield(ObjDt(SelPage - 1, j), 1)) = i Then
                                        SndObjPtr(i - 1) = j : j = 99
                                    End If
                                End If
                            Next j
                        Next i
                    End If
                    UpdateSnds()
                End If
            End If
        End If
        DragSource = ""
        DragBox.Visible = False
    End Sub

    ''' <summary>
    ''' While a drag is active, moves DragBox so that the grab point stays under the pointer. It
    ''' shows ImgCorbeilleD on the trash while DragBox overlaps it, which is the image MouseUp
    ''' checks before deleting.
    ''' </summary>
    Private Sub FrmTeoSound_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        Dim AntX, AntY As Integer
        Dim X As Integer
        Dim y As Integer
        If MouseIsDown Then
            X = e.X - OfsX
            y = e.Y - OfsY
            If X <> AntX Or y <> AntY Then
                ' Rectangle overlap test between DragBox at its new position and the trash.
                If X < ImgCorbeille.Left + ImgCorbeille.Width And X + DragBox.Width > ImgCorbeille.Left And y < ImgCorbeille.Top + ImgCorbeille.Height And y + DragBox.Height > ImgCorbeille.Top Then
                    ImgCorbeille.Image = DataForm.ImgCorbeilleD.Image
                Else
                    ImgCorbeille.Image = DataForm.ImgCorbeille.Image
                End If
                ImgCorbeille.Refresh()
                DragBox.Left = X
                DragBox.Top = y
                DragBox.Visible = True
                DragBox.Refresh()
                Refresh()
            End If
            AntX = X
            AntY = y
        End If
    End Sub

    Private Sub CanTeoBiller_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CanTeoBiller.Click

    End Sub

    ''' <summary>
    ''' Starts a drag of a library picture. The picked number is the cell under the pointer plus
    ''' PictsOffset: a click at 170,90 gives Int(170 / 81) = 2 and Int(90 / 81) = 1, which is cell
    ''' 6. Cells past the last file start nothing.
    ''' </summary>
    Private Sub CanTeoBiller_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CanTeoBiller.MouseDown
        Dim folder As Scripting.Folder
        Dim fs As New Scripting.FileSystemObject
        fs = CreateObject("Scripting.FileSystemObject")
        SelectedPicture = Int(e.X / 81) + (4 * Int(e.Y / 81)) + PictsOffset
        folder = fs.GetFolder(TeoPictsFolderPath)
        If SelectedPicture < folder.Files.Count() Then
            Dim BvbBmp As Bitmap
            Dim Gp As Graphics
            ' The drag image is the cell cut out of TeoPicts, grid lines included, not the file
            ' itself.
            BvbBmp = New Bitmap(83, 83)
            DragBox.Image = BvbBmp
            Gp = Graphics.FromImage(BvbBmp)
            Gp.DrawImage(TeoPicts, New Rectangle(0, 0, BvbBmp.Width - 1, BvbBmp.Height - 1), New Rectangle(81 * Int(e.X / 81), 81 * Int(e.Y / 81), 82, 82), GraphicsUnit.Pixel)
            DragBox.Left = CanTeoBiller.Left + (81 * Int(e.X / 81))
            DragBox.Top = CanTeoBiller.Top + (81 * Int(e.Y / 81))
            DragBox.Visible = True
            DragSource = "CanTeoBiller"
            MouseIsDown = True
            OfsX = CanTeoBiller.Left + e.X - DragBox.Left
            OfsY = CanTeoBiller.Top + e.Y - DragBox.Top
            ' The controls stay disabled until the form's MouseUp.
            CanTeoBiller.Enabled = False
            CanSnd.Enabled = False
            DragBox.Enabled = False
            EdfSnd.Enabled = False
            ScbPicts.Enabled = False
            BvBNewSnd.Enabled = False
            BvbSteft.Enabled = False
            PubLoad.Enabled = False
            PuBRecord.Enabled = False
            BvbPlay.Enabled = False
            BvbAllToun.Enabled = False
            ImgCorbeille.Enabled = False
            BvbTeoPictLib.Enabled = False
            LabLib.Enabled = False
            BvbLibCreate.Enabled = False
            BvbLibRename.Enabled = False
            BvbLibDelete.Enabled = False
        End If

    End Sub

    Private Sub FrmTeoSound_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Each caption is field Sprooch + 1 of its LangRef entry and is set again every time the
        ' form is activated.
        BvbLibCreate.Text = nthfield(LangRef(1), Sprooch + 1)
        BvbLibRename.Text = nthfield(LangRef(202), Sprooch + 1)
        BvbLibDelete.Text = nthfield(LangRef(16), Sprooch + 1)
        Me.Text = "Teo: " + nthfield(LangRef(112), Sprooch + 1)
        PubCancel.Text = nthfield(LangRef(200), Sprooch + 1)
        LabLib.Text = nthfield(LangRef(203), Sprooch + 1)

    End Sub

    Private Sub BvbPlay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BvbPlay.Click
        ' Closes the MCI device and clears the player, then plays the selected sound only if its
        ' file exists.
        MainForm.MCIwave.Command = "Close"
        DlgMovie.MP.FileName = ""
        If File.Exists(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + SndObjPtr(SelectedSound))) & Suffix(SelPage - 1, SndObjPtr(SelectedSound))) Then
            DlgMovie.MP.FileName = ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + SndObjPtr(SelectedSound))) & Suffix(SelPage - 1, SndObjPtr(SelectedSound))
            DlgMovie.MP.Play()
        End If
    End Sub

    ''' <summary>
    ''' Leaves caption editing: measures the caption, resizes the caption slot's box from its
    ''' unchanged top-left corner, saves EdfSnd as rich text, and enables again the controls that
    ''' BvbSteft_Click disabled.
    ''' </summary>
    Private Sub BvbFinito_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BvbFinito.Click
        TextIsEdited = 0
        BvbFinito.Visible = False
        ' Makes sure the caption ends with a line break before it is measured and saved. The box
        ' reports a line break as vbLf; Mono keeps an inserted Chr(13) as it is.
        If Microsoft.VisualBasic.Right(EdfSnd.Text, 1) <> vbLf And Microsoft.VisualBasic.Right(EdfSnd.Text, 1) <> Chr(13) Then
            EdfSnd.SelectionStart = Len(EdfSnd.Text)
            EdfSnd.SelectionLength = 1 : EdfSnd.SelectedText = EdfSnd.SelectedText & Chr(13)
        End If
        Dim Ptr As Integer
        Ptr = Val(nthfield(ObjDt(SelPage - 1, SndObjPtr(SelectedSound)), 2))
        ' CalcEdfSndSize also sets the caption slot's ObjDt to "1", or to "-1" when the caption is
        ' empty.
        CalcEdfSndSize(Ptr)
        ObjX1(SelPage - 1, Ptr) = ObjX0(SelPage - 1, Ptr) + EdfSndWidth
        ObjY1(SelPage - 1, Ptr) = ObjY0(SelPage - 1, Ptr) + EdfSndHeight
        EdfSnd.Enabled = True
        EdfSnd.SaveFile(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + Ptr)), RichTextBoxStreamType.RichText)
        EdfSnd.Enabled = False
        PubCancel.Visible = True
        CanSnd.Enabled = True
        CanTeoBiller.Enabled = True
        PuBRecord.Enabled = True
        PubLoad.Enabled = True
        BvbPlay.Enabled = True
        BvbSteft.Enabled = True
        BvBNewSnd.Enabled = True
        BvbAllToun.Enabled = True
        EdfSnd.Enabled = False
        BvbLibCreate.Enabled = True
        ' Rename and delete stay off for the Standard library.
        If DlgTeoSound.BvbTeoPictLib.Text <> "Standard" Then
            BvbLibRename.Enabled = True : BvbLibDelete.Enabled = True
        End If
        DlgTextPalette.Hide()
    End Sub

    ''' <summary>
    ''' Refills the library list with the subfolders of DocPath\Teo pictures, then recalculates the
    ''' scroll range and repaints the grid for TeoPictsFolderPath, which it does not change.
    ''' </summary>
    Private Sub RefreshLib()
        Dim fs As New Scripting.FileSystemObject
        Dim folder As Scripting.Folder
        folder = fs.GetFolder(DocPath & "\Teo pictures")
        BvbTeoPictLib.Items.Clear()
        For Each Subfolder As Scripting.Folder In folder.SubFolders
            Dim name As String
            name = Subfolder.Name
            BvbTeoPictLib.Items.Add(name)
        Next
        RecalcScbMax()
        UpdateTeoPict()
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Adds an image file dropped from outside to the library, at the cell it was dropped on. Only
    ''' the first dropped file is used, and a file that Image.FromFile cannot open shows the error
    ''' message and is skipped.
    ''' </summary>
    Private Sub CanTeoBiller_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles CanTeoBiller.DragDrop
        Dim FileDrop() As String
        Dim BvbPict As Bitmap
        Dim BvbPictD As PictureBox
        Dim TestPict As Image
        Dim Gp As Graphics
        Dim Larg As Integer
        Dim Haut As Integer
        Dim i, j As Integer
        Dim folder As Scripting.Folder
        Dim fs As New Scripting.FileSystemObject
        BvbPictD = New PictureBox
        If (e.Data.GetDataPresent(DataFormats.FileDrop)) Then
            FileDrop = e.Data.GetData(DataFormats.FileDrop)
            Try : TestPict = Image.FromFile(FileDrop(0))
            Catch exc As Exception
                MessageBox.Show(exc.Message)
                Exit Sub
            End Try
            TestPict.Dispose()
            BvbPict = Bitmap.FromFile(FileDrop(0))
            ' A picture larger than 80 in either direction is divided by the larger of its two
            ' ratios, so it fits 80 by 80 with its shape kept: 200 by 100 gives ratios 2.5 and
            ' 1.25, so 80 by 40. Smaller pictures keep their size.
            If BvbPict.Width > 80 Or BvbPict.Height > 80 Then
                Dim xratio, yratio As Single
                xratio = BvbPict.Width / 80
                yratio = BvbPict.Height / 80
                If xratio > yratio Then
                    Larg = BvbPict.Width / xratio
                    Haut = BvbPict.Height / xratio
                Else
                    Larg = BvbPict.Width / yratio
                    Haut = BvbPict.Height / yratio
                End If
            Else
                Larg = BvbPict.Width
                Haut = BvbPict.Height
            End If
            Dim BvbBmpD As Bitmap
            BvbBmpD = New Bitmap(80, 80)
            BvbPictD.Image = BvbBmpD
            Gp = Graphics.FromImage(BvbBmpD)
            ' Centres the picture on a new 80 by 80 bitmap; an 80 by 40 picture is drawn at 0,20.
            Gp.DrawImage(BvbPict, New Rectangle((80 - Larg) \ 2, (80 - Haut) \ 2, Larg, Haut), New Rectangle(0, 0, BvbPict.Width, BvbPict.Height), GraphicsUnit.Pixel)
            fs = CreateObject("Scripting.FileSystemObject")
            folder = fs.GetFolder(TeoPictsFolderPath)
            ' DragEventArgs reports screen coordinates, so the drop point is converted to the
            ' grid's coordinates first.
            Dim DropPoint As Point = CanTeoBiller.PointToClient(New Point(e.X, e.Y))
            i = Int(DropPoint.X / 81) + (4 * Int(DropPoint.Y / 81)) + PictsOffset
            j = folder.Files.Count() - 1
            ' A drop past the last file saves the picture as the next number. Otherwise the files
            ' from the last one down to the target move up one, highest first so none is
            ' overwritten, and the picture takes the target number. With TP0 to TP4 and a drop on
            ' cell 1, TP4 to TP1 become TP5 to TP2 and the picture is saved as TP1.
            If i > j Then
                BvbPictD.Image.Save(TeoPictsFolderPath & "\TP" & LTrim(Str(j + 1)))
            Else
                For j = j To i Step -1
                    Rename(TeoPictsFolderPath & "\TP" & LTrim(Str(j)), TeoPictsFolderPath & "\TP" & LTrim(Str(j + 1)))
                Next
                BvbPictD.Image.Save(TeoPictsFolderPath & "\TP" & LTrim(Str(i)))
            End If
            UpdateTeoPict()
            RecalcScbMax()
            UpdateSnds()
        End If
    End Sub

    Private Sub CanTeoBiller_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles CanTeoBiller.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub ImgCorbeille_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImgCorbeille.Click

    End Sub

    Private Sub BvbLibCreate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BvbLibCreate.Click
        ' Shows DlgInput with modus 0, then reloads the library list.
        DlgInput.modus = 0
        DlgInput.ShowDialog()
        RefreshLib()
    End Sub

    Private Sub BvbLibRename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BvbLibRename.Click
        ' Shows DlgInput with modus 1, then reloads the library list.
        DlgInput.modus = 1
        DlgInput.ShowDialog()
        RefreshLib()
    End Sub

    ''' <summary>
    ''' After DlgAlert confirms, removes the selected library's files and then its folder, unless it
    ''' is Standard, and selects Standard in its place. The list is reloaded in every case.
    ''' </summary>
    Private Sub BvbLibDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BvbLibDelete.Click
        Dim fs As New Scripting.FileSystemObject
        Dim f As Scripting.Folder
        Dim z As String
        DlgAlert.ShowDialog()
        If DlgAlert.Okey Then
            If BvbTeoPictLib.Text <> "Standard" Then
                z = DocPath & "\Teo pictures\" & BvbTeoPictLib.Text
                If fs.FolderExists(z) Then
                    ' Kill runs only when Dir finds a file, and Folder.Delete with False leaves
                    ' read-only items in place.
                    If Dir((z) & "\*.*") <> "" Then Kill((z) & "\*.*")
                    f = fs.GetFolder(z) : f.Delete(False)
                End If
                BvbTeoPictLib.Text = "Standard"
                BvbLibRename.Enabled = False : BvbLibDelete.Enabled = False
            End If
        End If
        RefreshLib()
    End Sub

    Private Sub EdfSnd_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles EdfSnd.SelectionChanged
        ' Calls ShowTextInfo whenever the selection moves, but only while the palette is visible.
        If DlgTextPalette.Visible Then DlgTextPalette.ShowTextInfo()
    End Sub
End Class
