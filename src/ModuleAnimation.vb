' Builds book-spread artwork and exports a book's pages and media into a folder, sharing state
' through module-level bitmaps and size fields. CreateNewBackground paints the spread from a
' motif, roughens all four edges with random dark notches, darkens a centre crease, and writes the
' "Background" and "Cover" images into ItemsPath. CollectMacPCAnimData then rebuilds the "Export
' data" folder under DocPath with one JPEG per page, copied media, rendered text boxes, JPEG
' copies of Background, Cover and BackPaper, and a geometry file, so CreateNewBackground has to
' run before it. Save4MacPc packs the files of a folder into one binary container file. WaitFor is
' a standalone delay that keeps the UI responsive.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic
Imports System

Module ModuleAnimation

    Public AnimBack As Bitmap
    ''' <summary>
    ''' Full spread bitmap, DeckelWidth by DeckelHeight; CreateNewBackground creates it and edits it
    ''' in place, and its right half becomes Cover.
    ''' </summary>
    Public BackMain As Bitmap
    ''' <summary>
    ''' Sheet backdrop that CollectMacPCAnimData draws under every page thumbnail; it must be set
    ''' before that call, and its size fixes the size of each exported page JPEG.
    ''' </summary>
    Public BackPap As Bitmap
    ''' <summary>
    ''' Right half of BackMain with the optional cover text drawn on it; it stays in memory after
    ''' CreateNewBackground saves a copy.
    ''' </summary>
    Public Cover As Bitmap
    Public BookIsClosed As Boolean
    Public ClosedLeft As Boolean
    ''' <summary>
    ''' DeckelWidth and DeckelHeight size the whole spread, PabeierWidth and PabeierHeight bound the
    ''' cover text area, and all four are also written to the MBanimData file.
    ''' </summary>
    Public PabeierWidth, PabeierHeight, DeckelWidth, DeckelHeight As Integer

#Enable Warning

    ''' <summary>
    ''' Needs DeckelWidth, DeckelHeight and DlgAnimation.Motiv ready; it replaces BackMain and Cover
    ''' on each run, and because the edge passes use Rnd, two runs give different notches.
    ''' </summary>
    Public Sub CreateNewBackground()
        Dim x, y, xx, yy, r, g, b, w, Riff As Integer
#Disable Warning
        Dim bg As Bitmap
#Enable Warning
        Dim grafik As Graphics
        Dim c As System.Drawing.Color


        ' Only used to test whether the optional "Animtext" file exists.
        Dim FSO As New Scripting.FileSystemObject

#Disable Warning
        BackMain = New Bitmap(DeckelWidth, DeckelHeight)
#Enable Warning
        FillPicture(BackMain, DlgAnimation.Motiv)

        'Pi mal Daumen: Top
        For x = 0 To BackMain.Width - 20
            ' Int(Rnd() * 10) is 0 to 9, so a notch starts with one chance in five (w of 0 or 1);
            ' otherwise w of 2 to 9 is just a gap to skip.
            w = Int(Rnd() * 10)
            If w < 2 Then
                ' Notch width is 10 to 19 pixels. Because the loop runs only to Width - 20, the
                ' far end x + w is at most Width - 1 and every GetPixel stays inside the bitmap.
                w = Int(Rnd() * 10) + 10
                ' Worked example, x = 100 and w = 13: pixels 102 to 111 lose 100 on row 0 and 50
                ' on row 1, pixels 100 and 113 lose 50, and 101 and 112 lose 75, so the notch is
                ' deepest in the middle.
                For xx = x + 2 To x + w - 2
                    c = BackMain.GetPixel(xx, 0)
#Disable Warning
                    ' Each channel is clamped to 0..255 so FromArgb never gets a negative value; a
                    ' red of 40 minus 100 becomes 0.
                    r = System.Math.Min(System.Math.Max(c.R - 100, 0), 255)
                    g = System.Math.Min(System.Math.Max(c.G - 100, 0), 255)
                    b = System.Math.Min(System.Math.Max(c.B - 100, 0), 255)
                    BackMain.SetPixel(xx, 0, System.Drawing.Color.FromArgb(r, g, b))

                    c = BackMain.GetPixel(xx, 1)
                    r = System.Math.Min(System.Math.Max(c.R - 50, 0), 255)
                    g = System.Math.Min(System.Math.Max(c.G - 50, 0), 255)
                    b = System.Math.Min(System.Math.Max(c.B - 50, 0), 255)
                    BackMain.SetPixel(xx, 1, System.Drawing.Color.FromArgb(r, g, b))
                Next xx
#Enable Warning
                c = BackMain.GetPixel(x, 0)
#Disable Warning
                r = System.Math.Min(System.Math.Max(c.R - 50, 0), 255)
                g = System.Math.Min(System.Math.Max(c.G - 50, 0), 255)
                b = System.Math.Min(System.Math.Max(c.B - 50, 0), 255)
                BackMain.SetPixel(x, 0, System.Drawing.Color.FromArgb(r, g, b))
#Enable Warning
                c = BackMain.GetPixel(x + w, 0)
#Disable Warning
                r = System.Math.Min(System.Math.Max(c.R - 50, 0), 255)
                g = System.Math.Min(System.Math.Max(c.G - 50, 0), 255)
                b = System.Math.Min(System.Math.Max(c.B - 50, 0), 255)
                BackMain.SetPixel(x + w, 0, System.Drawing.Color.FromArgb(r, g, b))
#Enable Warning
                c = BackMain.GetPixel(x + 1, 0)
#Disable Warning
                r = System.Math.Min(System.Math.Max(c.R - 75, 0), 255)
                g = System.Math.Min(System.Math.Max(c.G - 75, 0), 255)
                b = System.Math.Min(System.Math.Max(c.B - 75, 0), 255)
                BackMain.SetPixel(x + 1, 0, System.Drawing.Color.FromArgb(r, g, b))
#Enable Warning
                c = BackMain.GetPixel(x + w - 1, 0)
#Disable Warning
                r = System.Math.Min(System.Math.Max(c.R - 75, 0), 255)
                g = System.Math.Min(System.Math.Max(c.G - 75, 0), 255)
                b = System.Math.Min(System.Math.Max(c.B - 75, 0), 255)
                BackMain.SetPixel(x + w - 1, 0, System.Drawing.Color.FromArgb(r, g, b))
#Enable Warning
            End If
            ' Moving the loop counter past the notch or gap makes Next resume at x + w + 1, so
            ' notches never overlap; after the example notch the next test is at 114.
            x += w
        Next x

        'Pi mal Daumen: Down
        For x = 0 To BackMain.Width - 20
            ' Same notch pattern as the top edge, applied to the last two rows instead of the
            ' first two.
            w = Int(Rnd() * 10)
            If w < 2 Then
                w = Int(Rnd() * 10) + 10
                For xx = x + 2 To x + w - 2
                    c = BackMain.GetPixel(xx, BackMain.Height - 1)
#Disable Warning
                    r = System.Math.Min(System.Math.Max(c.R - 100, 0), 255)
                    g = System.Math.Min(System.Math.Max(c.G - 100, 0), 255)
                    b = System.Math.Min(System.Math.Max(c.B - 100, 0), 255)
                    BackMain.SetPixel(xx, BackMain.Height - 1, System.Drawing.Color.FromArgb(r, g, b))

                    c = BackMain.GetPixel(xx, BackMain.Height - 2)
                    r = System.Math.Min(System.Math.Max(c.R - 50, 0), 255)
                    g = System.Math.Min(System.Math.Max(c.G - 50, 0), 255)
                    b = System.Math.Min(System.Math.Max(c.B - 50, 0), 255)
                    BackMain.SetPixel(xx, BackMain.Height - 2, System.Drawing.Color.FromArgb(r, g, b))
                Next xx
#Enable Warning
                c = BackMain.GetPixel(x, BackMain.Height - 1)
#Disable Warning
                r = System.Math.Min(System.Math.Max(c.R - 50, 0), 255)
                g = System.Math.Min(System.Math.Max(c.G - 50, 0), 255)
                b = System.Math.Min(System.Math.Max(c.B - 50, 0), 255)
                BackMain.SetPixel(x, BackMain.Height - 1, System.Drawing.Color.FromArgb(r, g, b))
#Enable Warning
                c = BackMain.GetPixel(x + w, BackMain.Height - 1)
#Disable Warning
                r = System.Math.Min(System.Math.Max(c.R - 50, 0), 255)
                g = System.Math.Min(System.Math.Max(c.G - 50, 0), 255)
                b = System.Math.Min(System.Math.Max(c.B - 50, 0), 255)
                BackMain.SetPixel(x + w, BackMain.Height - 1, System.Drawing.Color.FromArgb(r, g, b))
#Enable Warning
                c = BackMain.GetPixel(x + 1, BackMain.Height - 1)
#Disable Warning
                r = System.Math.Min(System.Math.Max(c.R - 75, 0), 255)
                g = System.Math.Min(System.Math.Max(c.G - 75, 0), 255)
                b = System.Math.Min(System.Math.Max(c.B - 75, 0), 255)
                BackMain.SetPixel(x + 1, BackMain.Height - 1, System.Drawing.Color.FromArgb(r, g, b))
#Enable Warning
                c = BackMain.GetPixel(x + w - 1, BackMain.Height - 1)
#Disable Warning
                r = System.Math.Min(System.Math.Max(c.R - 75, 0), 255)
                g = System.Math.Min(System.Math.Max(c.G - 75, 0), 255)
                b = System.Math.Min(System.Math.Max(c.B - 75, 0), 255)
                BackMain.SetPixel(x + w - 1, BackMain.Height - 1, System.Drawing.Color.FromArgb(r, g, b))
#Enable Warning
            End If
            x += w
        Next x

        'Pi mal Daumen: Left
        For y = 0 To BackMain.Height - 20
            ' Same pattern down the left edge on columns 0 and 1, stepping along y; the limit
            ' Height - 20 keeps y + w inside the bitmap.
            w = Int(Rnd() * 10)
            If w < 2 Then
                w = Int(Rnd() * 10) + 10
                For yy = y + 2 To y + w - 2
                    c = BackMain.GetPixel(0, yy)
#Disable Warning
                    r = System.Math.Min(System.Math.Max(c.R - 100, 0), 255)
                    g = System.Math.Min(System.Math.Max(c.G - 100, 0), 255)
                    b = System.Math.Min(System.Math.Max(c.B - 100, 0), 255)
                    BackMain.SetPixel(0, yy, System.Drawing.Color.FromArgb(r, g, b))

                    c = BackMain.GetPixel(1, yy)
                    r = System.Math.Min(System.Math.Max(c.R - 50, 0), 255)
                    g = System.Math.Min(System.Math.Max(c.G - 50, 0), 255)
                    b = System.Math.Min(System.Math.Max(c.B - 50, 0), 255)
                    BackMain.SetPixel(1, yy, System.Drawing.Color.FromArgb(r, g, b))
                Next yy
#Enable Warning
                c = BackMain.GetPixel(0, y)
#Disable Warning
                r = System.Math.Min(System.Math.Max(c.R - 50, 0), 255)
                g = System.Math.Min(System.Math.Max(c.G - 50, 0), 255)
                b = System.Math.Min(System.Math.Max(c.B - 50, 0), 255)
                BackMain.SetPixel(0, y, System.Drawing.Color.FromArgb(r, g, b))
#Enable Warning
                c = BackMain.GetPixel(0, y + w)
#Disable Warning
                r = System.Math.Min(System.Math.Max(c.R - 50, 0), 255)
                g = System.Math.Min(System.Math.Max(c.G - 50, 0), 255)
                b = System.Math.Min(System.Math.Max(c.B - 50, 0), 255)
                BackMain.SetPixel(0, y + w, System.Drawing.Color.FromArgb(r, g, b))
#Enable Warning
                c = BackMain.GetPixel(0, y + 1)
#Disable Warning
                r = System.Math.Min(System.Math.Max(c.R - 75, 0), 255)
                g = System.Math.Min(System.Math.Max(c.G - 75, 0), 255)
                b = System.Math.Min(System.Math.Max(c.B - 75, 0), 255)
                BackMain.SetPixel(0, y + 1, System.Drawing.Color.FromArgb(r, g, b))
#Enable Warning
                c = BackMain.GetPixel(0, y + w - 1)
#Disable Warning
                r = System.Math.Min(System.Math.Max(c.R - 75, 0), 255)
                g = System.Math.Min(System.Math.Max(c.G - 75, 0), 255)
                b = System.Math.Min(System.Math.Max(c.B - 75, 0), 255)
                BackMain.SetPixel(0, y + w - 1, System.Drawing.Color.FromArgb(r, g, b))
#Enable Warning
            End If
            y += w
        Next y

        'Pi mal Daumen: Right
        For y = 0 To BackMain.Height - 20
            ' The right edge uses columns Width - 1 and Width - 2.
            w = Int(Rnd() * 10)
            If w < 2 Then
                w = Int(Rnd() * 10) + 10
                For yy = y + 2 To y + w - 2
                    c = BackMain.GetPixel(BackMain.Width - 1, yy)
#Disable Warning
                    r = System.Math.Min(System.Math.Max(c.R - 100, 0), 255)
                    g = System.Math.Min(System.Math.Max(c.G - 100, 0), 255)
                    b = System.Math.Min(System.Math.Max(c.B - 100, 0), 255)
                    BackMain.SetPixel(BackMain.Width - 1, yy, System.Drawing.Color.FromArgb(r, g, b))

                    c = BackMain.GetPixel(BackMain.Width - 2, yy)
                    r = System.Math.Min(System.Math.Max(c.R - 50, 0), 255)
                    g = System.Math.Min(System.Math.Max(c.G - 50, 0), 255)
                    b = System.Math.Min(System.Math.Max(c.B - 50, 0), 255)
                    BackMain.SetPixel(BackMain.Width - 2, yy, System.Drawing.Color.FromArgb(r, g, b))
                Next yy
#Enable Warning
                c = BackMain.GetPixel(BackMain.Width - 1, y)
#Disable Warning
                r = System.Math.Min(System.Math.Max(c.R - 50, 0), 255)
                g = System.Math.Min(System.Math.Max(c.G - 50, 0), 255)
                b = System.Math.Min(System.Math.Max(c.B - 50, 0), 255)
                BackMain.SetPixel(BackMain.Width - 1, y, System.Drawing.Color.FromArgb(r, g, b))
#Enable Warning
                c = BackMain.GetPixel(BackMain.Width - 1, y + w)
#Disable Warning
                r = System.Math.Min(System.Math.Max(c.R - 50, 0), 255)
                g = System.Math.Min(System.Math.Max(c.G - 50, 0), 255)
                b = System.Math.Min(System.Math.Max(c.B - 50, 0), 255)
                BackMain.SetPixel(BackMain.Width - 1, y + w, System.Drawing.Color.FromArgb(r, g, b))
#Enable Warning
                c = BackMain.GetPixel(BackMain.Width - 1, y + 1)
#Disable Warning
                r = System.Math.Min(System.Math.Max(c.R - 75, 0), 255)
                g = System.Math.Min(System.Math.Max(c.G - 75, 0), 255)
                b = System.Math.Min(System.Math.Max(c.B - 75, 0), 255)
                BackMain.SetPixel(BackMain.Width - 1, y + 1, System.Drawing.Color.FromArgb(r, g, b))
#Enable Warning
                c = BackMain.GetPixel(BackMain.Width - 1, y + w - 1)
#Disable Warning
                r = System.Math.Min(System.Math.Max(c.R - 75, 0), 255)
                g = System.Math.Min(System.Math.Max(c.G - 75, 0), 255)
                b = System.Math.Min(System.Math.Max(c.B - 75, 0), 255)
                BackMain.SetPixel(BackMain.Width - 1, y + w - 1, System.Drawing.Color.FromArgb(r, g, b))
#Enable Warning
            End If
            y += w
        Next y

        'Crease
        For Riff = 0 To 1
            ' Two passes, Riff 0 and 1, widen each crease line to two columns. Width / 2 is a
            ' floating-point division converted to an Integer column when passed on; with Width
            ' 800 the passes touch columns 395 to 404, where 395, 396, 403 and 404 lose 90 and the
            ' six between lose 50.
            For y = 0 To BackMain.Height - 1
                c = BackMain.GetPixel(BackMain.Width / 2 - 5 + Riff, y)
#Disable Warning
                r = System.Math.Min(System.Math.Max(c.R - 90, 0), 255)
                g = System.Math.Min(System.Math.Max(c.G - 90, 0), 255)
                b = System.Math.Min(System.Math.Max(c.B - 90, 0), 255)
                BackMain.SetPixel(BackMain.Width / 2 - 5 + Riff, y, System.Drawing.Color.FromArgb(r, g, b))
#Enable Warning
                c = BackMain.GetPixel(BackMain.Width / 2 - 3 + Riff, y)
#Disable Warning
                r = System.Math.Min(System.Math.Max(c.R - 50, 0), 255)
                g = System.Math.Min(System.Math.Max(c.G - 50, 0), 255)
                b = System.Math.Min(System.Math.Max(c.B - 50, 0), 255)
                BackMain.SetPixel(BackMain.Width / 2 - 3 + Riff, y, System.Drawing.Color.FromArgb(r, g, b))
#Enable Warning
                c = BackMain.GetPixel(BackMain.Width / 2 - 1 + Riff, y)
#Disable Warning
                r = System.Math.Min(System.Math.Max(c.R - 50, 0), 255)
                g = System.Math.Min(System.Math.Max(c.G - 50, 0), 255)
                b = System.Math.Min(System.Math.Max(c.B - 50, 0), 255)
                BackMain.SetPixel(BackMain.Width / 2 - 1 + Riff, y, System.Drawing.Color.FromArgb(r, g, b))
#Enable Warning
                c = BackMain.GetPixel(BackMain.Width / 2 + 1 + Riff, y)
#Disable Warning
                r = System.Math.Min(System.Math.Max(c.R - 50, 0), 255)
                g = System.Math.Min(System.Math.Max(c.G - 50, 0), 255)
                b = System.Math.Min(System.Math.Max(c.B - 50, 0), 255)
                BackMain.SetPixel(BackMain.Width / 2 + 1 + Riff, y, System.Drawing.Color.FromArgb(r, g, b))
#Enable Warning
                c = BackMain.GetPixel(BackMain.Width / 2 + 3 + Riff, y)
#Disable Warning
                r = System.Math.Min(System.Math.Max(c.R - 90, 0), 255)
                g = System.Math.Min(System.Math.Max(c.G - 90, 0), 255)
                b = System.Math.Min(System.Math.Max(c.B - 90, 0), 255)
                BackMain.SetPixel(BackMain.Width / 2 + 3 + Riff, y, System.Drawing.Color.FromArgb(r, g, b))
#Enable Warning
            Next y
        Next Riff

#Disable Warning
        ' The edited spread is drawn into a fresh bitmap, and that copy is written as ItemsPath
        ' "Background" with no extension; CollectMacPCAnimData later reads it back and re-encodes
        ' it as JPEG.
        bg = New Bitmap(BackMain.Width, BackMain.Height)
        grafik = System.Drawing.Graphics.FromImage(bg)
#Enable Warning
        grafik.DrawImage(BackMain, 0, 0)

        bg.Save(ItemsPath & "Background")
        grafik.Dispose()
        bg.Dispose()

        'Das Cover und den Deckeltext rübertun
#Disable Warning
        ' Integer division halves the width; with DeckelWidth 801 the cover is 400 pixels wide and
        ' is taken from source columns 400 to 799.
        Cover = New Bitmap(DeckelWidth \ 2, DeckelHeight)
#Enable Warning
        grafik = System.Drawing.Graphics.FromImage(Cover)
        grafik.DrawImage(BackMain, New Rectangle(0, 0, DeckelWidth \ 2, DeckelHeight), New Rectangle(DeckelWidth \ 2, 0, DeckelWidth \ 2, DeckelHeight), GraphicsUnit.Pixel)
        ' Cover text is optional; DrawText lays the "Animtext" file into a box starting at (40,
        ' 20) that is PabeierWidth - 40 wide and PabeierHeight - 40 high.
        If FSO.FileExists(ItemsPath & "Animtext") Then
            DrawText(grafik, ItemsPath & "Animtext", 40, 20, PabeierWidth - 40, PabeierHeight - 40)
        End If
        grafik.Dispose()
#Disable Warning
        ' As with the background, a copy of Cover is what gets saved, as ItemsPath "Cover".
        bg = New Bitmap(Cover.Width, Cover.Height)
#Enable Warning
        grafik = System.Drawing.Graphics.FromImage(bg)
        grafik.DrawImage(Cover, 0, 0)

        bg.Save(ItemsPath & "Cover")
        grafik.Dispose()
        bg.Dispose()
    End Sub

    ''' <summary>
    ''' Blocks for more than Dauer milliseconds while still pumping the message queue, so the window
    ''' keeps painting and event handlers can run before this returns.
    ''' </summary>
    Public Sub WaitFor(ByVal Dauer As Integer)
        Dim Zeit As Long
        Zeit = Now.Ticks

        ' Ticks are 100-nanosecond units, so dividing by 10000 gives whole milliseconds; the test
        ' is strictly greater, so WaitFor(0) still loops until at least one full millisecond has
        ' passed.
        Do
            System.Windows.Forms.Application.DoEvents()
        Loop Until Int((Now.Ticks - Zeit) / 10000) > Dauer
    End Sub

    ''' <summary>
    ''' Reads the Thumb, PMB, Background, Cover and BackPaper files from ItemsPath, so the
    ''' Background and Cover files must already exist, and BackPap, MaxPage and the object tables
    ''' must be filled before the call.
    ''' </summary>
    Public Sub CollectMacPCAnimData()
        Dim x, j As Integer
        Dim g As Graphics
        Dim TextGrafik As Graphics
        Dim GrafikDatei As Bitmap
        Dim PicBox As New PictureBox
        Dim FSO As New Scripting.FileSystemObject
        Dim MbAnimData As Integer
#Disable Warning
        Dim OneSheet As New PictureBox
#Enable Warning

#Disable Warning
        ' One sheet bitmap the size of BackPap is reused for every page; g stays attached to it
        ' for the whole export.
        OneSheet.Image = New Bitmap(BackPap.Width, BackPap.Height)
#Enable Warning
        g = System.Drawing.Graphics.FromImage(OneSheet.Image)
        g.Clear(System.Drawing.Color.White)

        DlgWait.Text = "Bmp --> jpg ..."
        DlgWait.ProgressBar1.Maximum = 100
        DlgWait.ProgressBar1.Value = 1
        DlgWait.Show()
        DlgWait.Refresh()

        'Nur den Briefkasten leermachen
        If FSO.FolderExists(DocPath & "\Export data") Then
            ' Kill raises an error when no file matches, so it is only called when Dir finds at
            ' least one file; only files are removed and subfolders stay.
            If Dir(DocPath & "\Export data\*.*") <> "" Then Kill(DocPath & "\Export data\*.*")
        Else
            FSO.CreateFolder(DocPath & "\Export data")
        End If

        MakeMBdataFromPMB0001() 'Nur die Seitengeometrie interessiert 

        'Seiten zusammensetzen und rüberspielen
        For x = 0 To MaxPage - 1
            ' Progress is spread over MaxPage + 2 steps so the three image conversions after the
            ' loop fill the rest; with MaxPage 8 the pages show 0 to 70 and the conversions 80, 90
            ' and 100.
            DlgWait.ProgressBar1.Value = Int(100 * x / (MaxPage + 2))
            DlgWait.Refresh()
            ' Redrawing the backdrop over the whole sheet erases the previous page's thumbnail
            ' before the next one is placed.
            g.DrawImage(BackPap, 0, 0)
            ' LTrim strips the leading space Str puts before a non-negative number, so page 3
            ' reads "Thumb3.BMP".
            GrafikDatei = System.Drawing.Image.FromFile(ItemsPath & "Thumb" & LTrim(Str(x)) & ".BMP")
            ' White in the thumbnail becomes transparent so the backdrop shows through; the
            ' thumbnail sits 8 pixels in from the top-left corner.
            GrafikDatei.MakeTransparent(System.Drawing.Color.White)
            g.DrawImage(GrafikDatei, 8, 8)
            GrafikDatei.Dispose()
            OneSheet.Image.Save(DocPath & "\Export data\Page" & LTrim(Str(x)) & ".jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
            ' Up to 100 objects per page; an object's file number is 100 * x + j, so object 7 on
            ' page 3 is PMB307. Only ObjIs codes 3, 10, 14 and 15 produce output, and any other
            ' code is skipped.
            For j = 0 To 99
                ' Copies keep the source name plus Suffix(x, j) but get a fixed extension in the
                ' export folder, and an existing copy is overwritten.
                If ObjIs(x, j) = 3 Then
                    System.IO.File.Copy(ItemsPath & "PMB" & LTrim(Str(100 * x + j)) & Suffix(x, j), DocPath & "\Export data\PMB" & LTrim(Str(100 * x + j)) & ".avi", True)
                End If
                If ObjIs(x, j) = 10 Or ObjIs(x, j) = 14 Then
                    System.IO.File.Copy(ItemsPath & "PMB" & LTrim(Str(100 * x + j)) & Suffix(x, j), DocPath & "\Export data\PMB" & LTrim(Str(100 * x + j)) & ".mp3", True)
                End If
                'Mal Textdaten rüberspielen
                If ObjIs(x, j) = 15 Then
#Disable Warning
                    ' The text image is exactly the object's box; a box with zero or negative
                    ' width or height makes the Bitmap constructor throw and ends the export.
                    GrafikDatei = New Bitmap(ObjX1(x, j) - ObjX0(x, j), ObjY1(x, j) - ObjY0(x, j))
#Enable Warning
                    ' PicBox only holds the bitmap; saving PicBox.Image writes the same bitmap
                    ' that DrawTeoBox and DrawText painted, named PTB plus the object number.
                    PicBox.Image = GrafikDatei
                    TextGrafik = System.Drawing.Graphics.FromImage(GrafikDatei)
                    DrawTeoBox(TextGrafik, 0, 0, ObjX1(x, j) - ObjX0(x, j), ObjY1(x, j) - ObjY0(x, j))
                    DrawText(TextGrafik, ItemsPath & "PMB" & LTrim(Str(100 * x + j)), 2, 2, ObjX1(x, j) - ObjX0(x, j), ObjY1(x, j) - ObjY0(x, j))
                    PicBox.Image.Save(DocPath & "\Export data\PTB" & LTrim(Str(100 * x + j)) & ".jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
                    TextGrafik.Dispose()
                    GrafikDatei.Dispose()
                End If
            Next j
        Next x

        DlgWait.ProgressBar1.Value = Int(100 * MaxPage / (MaxPage + 2))
        DlgWait.Refresh()
        ' Background, Cover and BackPaper are re-encoded from their ItemsPath files into JPEGs
        ' with fixed names.
        GrafikDatei = System.Drawing.Image.FromFile(ItemsPath & "Background")
        GrafikDatei.Save(DocPath & "\Export data\Background.jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
        GrafikDatei.Dispose()

        DlgWait.ProgressBar1.Value = Int(100 * (MaxPage + 1) / (MaxPage + 2))
        DlgWait.Refresh()
        GrafikDatei = System.Drawing.Image.FromFile(ItemsPath & "Cover")
        GrafikDatei.Save(DocPath & "\Export data\Cover.jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
        GrafikDatei.Dispose()

        DlgWait.ProgressBar1.Value = Int(100 * (MaxPage + 2) / (MaxPage + 2))
        DlgWait.Refresh()
        GrafikDatei = System.Drawing.Image.FromFile(ItemsPath & "BackPaper")
        GrafikDatei.Save(DocPath & "\Export data\BackPaper.jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
        GrafikDatei.Dispose()

        ' MBanimData is a plain text file of seven numbers, one per line in the order written
        ' below, each with the leading space Str adds; a reader has to follow the same order.
        MbAnimData = FreeFile()

        FileOpen(MbAnimData, DocPath & "\Export data\MBanimData", OpenMode.Output)
        PrintLine(MbAnimData, Str(MaxPrWidth))
        PrintLine(MbAnimData, Str(MaxPrHeight))
        PrintLine(MbAnimData, Str(PabeierWidth))
        PrintLine(MbAnimData, Str(PabeierHeight))
        PrintLine(MbAnimData, Str(DeckelWidth))
        PrintLine(MbAnimData, Str(DeckelHeight))
        PrintLine(MbAnimData, Str(MaxPage))
        FileClose(MbAnimData)

        DlgWait.Refresh()
        DlgWait.Hide()

    End Sub

    ''' <summary>
    ''' Writes a container file at dest: a header holding InfoName, then one record per file in
    ''' ExportPath, with the progress bar advancing by file count.
    ''' </summary>
    Public Sub Save4MacPc(ByVal ExportPath As String, ByVal dest As String, ByVal InfoName As String)
        Dim MbData As Integer
        Dim FSO As New Scripting.FileSystemObject
        Dim AFile As Scripting.File
        Dim Afolder As Scripting.Folder
        Dim testfile As String
        Dim FNL As Integer
        Dim outByte As Byte
        Dim TestString, PresetInhalt As String
        Dim FilesCounter, NoOfFiles, AnotherFile As Integer

        DlgWait.Text = nthfield(LangRef(86), 1 + Sprooch)
        DlgWait.ProgressBar1.Maximum = 100
        DlgWait.ProgressBar1.Value = 1
        DlgWait.Show()
        DlgWait.Refresh()

        'Save Mac/PC-File ---------------------------------------------------
        MbData = FreeFile()
        ' Binary mode does not truncate an existing file, so without this delete the leftover
        ' bytes of an older, longer container would remain after the new data.
        If System.IO.File.Exists(dest) Then System.IO.File.Delete(dest)
        FileOpen(MbData, dest, OpenMode.Binary)
        ' The Finally closes the container even when a write or read fails partway.
        Try
        PresetInhalt = InfoName
        FNL = Len(PresetInhalt)
        ' The header length is two big-endian bytes, so a 300-character InfoName gives 1 and 44;
        ' lengths must stay below 65,536, since a larger high byte does not fit in a Byte and the
        ' assignment raises an overflow error. Binary-mode FilePut then writes the string's
        ' characters with no length descriptor of its own.
        outByte = FNL \ 256
        FilePut(MbData, outByte)
        outByte = FNL And 255
        FilePut(MbData, outByte)
        TestString = PresetInhalt
        FilePut(MbData, TestString)

        'Read in all data and copy it to the container file
        Afolder = FSO.GetFolder(ExportPath)
        ' NoOfFiles comes from the same folder listing, so when it is zero the loop never runs and
        ' the progress division never sees zero.
        FilesCounter = 0
        NoOfFiles = Afolder.Files.Count
        For Each AFile In Afolder.Files
            FilesCounter = FilesCounter + 1
            DlgWait.ProgressBar1.Value = Int(100 * FilesCounter / NoOfFiles)
            testfile = AFile.Name
            ' Files with names of one or two characters are skipped but still counted for
            ' progress.
            If Len(testfile) > 2 Then
                FNL = Len(testfile)
                ' The name length goes out as a single byte; a 12-character name writes 12.
                outByte = FNL And 255
                FilePut(MbData, outByte) ' TMPfile hat Namen, FNL ist die Länge davon
                TestString = testfile
                FilePut(MbData, TestString)

                ' Each record carries the fixed four-character markers "Type" and "Crat" after the
                ' name.
                TestString = "Type"
                FilePut(MbData, TestString)
                TestString = "Crat"
                FilePut(MbData, TestString)

                ' FNL is an Integer, so this writes four zero bytes before the file length.
                FNL = 0
                FilePut(MbData, FNL)
                'Filelen herausfinden
                FNL = FileLen(ExportPath & "\" & testfile) 'filelen ist die Länge des TMP Files
                outByte = FNL \ 16777216
                FilePut(MbData, outByte)
                ' The length goes out as four big-endian bytes, as Get4Bytes reads it. Example:
                ' 70,000 bytes gives 0, 1, 17, 112.
                outByte = (FNL \ 65536) And 255
                FilePut(MbData, outByte)
                outByte = (FNL \ 256) And 255
                FilePut(MbData, outByte)
                outByte = FNL And 255
                FilePut(MbData, outByte)
                ' The whole file is read in one go: FileGet fills a string of FNL spaces, and that
                ' same string is appended to the container right after its length bytes.
                TestString = Space(FNL)
                ' A separate handle from FreeFile is needed because MbData is still open; the
                ' inner Finally closes it even if the read fails.
                AnotherFile = FreeFile()
                FileOpen(AnotherFile, ExportPath & "\" & testfile, OpenMode.Binary)
                Try
                    FileGet(AnotherFile, TestString)
                Finally
                    FileClose(AnotherFile)
                End Try
                FilePut(MbData, TestString)
            End If
        Next AFile

        ' Set explicitly so the bar ends at 100, including for an empty folder where the loop
        ' never updates it.
        DlgWait.ProgressBar1.Value = 100

        Finally
            FileClose(MbData)
        End Try
        DlgWait.Hide()
    End Sub

End Module
