''' <summary>
''' Edits one bitmap, pNew, by letting the user pick from twelve preview tiles, each showing a small
''' copy of the image with a fixed brightness, contrast, colour, sharpen or smooth change.
''' ShowSmallPicts shrinks pNew into the shared Workpict field and runs every filter with modus 0 to
''' fill the tiles. A tile click runs CommonCodeClick, which puts a full-size copy of pNew in
''' Workpict, runs the matching filter with modus 1 to replace pNew, rebuilds the tiles and saves an
''' undo snapshot. Undo and redo move through numbered UndoBitmap files and write the chosen one
''' back to the item file. OK saves pNew and hides the form. pNew has to be assigned before the form
''' is activated, because Activated reads it at once.
''' </summary>
Public Class FrmVariations
    ''' <summary>
    ''' Number of the undo snapshot now shown in pNew; undo and redo move it and SetUndo raises it.
    ''' </summary>
    Public RedoUndoI As Integer
    ''' <summary>
    ''' Highest snapshot number that redo can reach; SetUndo resets it to one above the current
    ''' index.
    ''' </summary>
    Public RedoUndoIcount As Integer
    ''' <summary>
    ''' Scroll offsets for the big canvas, held as negated scrollbar values; CanScroll_Paint negates
    ''' them again to get the source origin.
    ''' </summary>
    Public CanT, CanL As Integer
    ''' <summary>
    ''' Added to the row index when setting pBar.Value, so a filter that makes two passes can
    ''' continue the bar where the first pass stopped.
    ''' </summary>
    Public pBarmin As Integer
    ''' <summary>
    ''' Full-size image being edited; painted into CanScroll, written to undo snapshots and saved on
    ''' OK.
    ''' </summary>
    Public pNew As Bitmap
    ''' <summary>
    ''' Input to every filter: a shrunk thumbnail after ShowSmallPicts, or a full-size copy after
    ''' CommonCodeClick.
    ''' </summary>
    Public Workpict As Bitmap

    Private Sub FrmVariations_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Centers the form on the primary screen, using integer division for whole pixel
        ' positions.
        Me.Left = (Screen.PrimaryScreen.Bounds.Width - Me.Width) \ 2
        Me.Top = (Screen.PrimaryScreen.Bounds.Height - Me.Height) \ 2

    End Sub

    Private Sub CmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOk.Click

        ' Builds the item file name from page and object: SelPage 2 and ObjPtr 5 give 100*1+5 =
        ' 105, so "PMB105.bmp". Str puts a leading space before positive numbers and LTrim removes
        ' it.
        pNew.Save(ItemsPath + "PMB" + LTrim(Str(100 * (SelPage - 1) + ObjPtr)) + ".bmp")
        Suffix(SelPage - 1, ObjPtr) = ".bmp"

        ' Both bitmaps are disposed but the form is only hidden, so whoever shows it again has to
        ' assign a new pNew first.
        Workpict.Dispose()
        pNew.Dispose()
        Me.Hide()

    End Sub

    ''' <summary>
    ''' Adds DeltaBlue to the blue channel of each Workpict pixel and clamps the result, leaving red
    ''' and green as they are. Color.FromArgb with three values gives an opaque pixel. With modus 1
    ''' the result replaces pNew. Any other value makes a tile preview for c.
    ''' </summary>
    Private Sub FilterBlue(ByVal c As PictureBox, ByVal modus As Integer, ByVal DeltaBlue As Integer)

        Dim RetTempBm As Bitmap
        Dim x, y As Integer
        Dim theColor As Color
        Dim Blue, Red, Green As Integer
        Dim OriginalBm As New Bitmap(Workpict.Width, Workpict.Height)


        For y = 0 To Workpict.Height - 1
            ' Progress is only set while the bar is visible. CommonCodeClick shows the bar for
            ' full-size runs, and its Maximum of pNew.Height covers pBarmin + y.
            If pBar.Visible Then pBar.Value = pBarmin + y
            For x = 0 To Workpict.Width - 1
                theColor = Workpict.GetPixel(x, y)
                Blue = theColor.B + DeltaBlue
                ' Keeps the channel in 0..255: B = 240 with +25 gives 265, clamped to 255; B = 10
                ' with -25 gives -15, clamped to 0.
                Blue = Math.Min(Math.Max(Blue, 0), 255)
                Green = theColor.G
                Red = theColor.R
                OriginalBm.SetPixel(x, y, Color.FromArgb(Red, Green, Blue))
            Next x
        Next y

        If modus = 1 Then
            ' The old pNew is released before the filtered image takes its place, at Workpict's
            ' size.
            pNew.Dispose()
            pNew = New Bitmap(Workpict.Width, Workpict.Height)
            Dim g As Graphics = Graphics.FromImage(pNew)
            g.DrawImage(OriginalBm, 0, 0)
            g.Dispose()
            OriginalBm.Dispose()
            CanScroll.Refresh()
            Exit Sub
        Else

            ' The preview size is taken from CanPrev0 whichever tile c is.
            RetTempBm = New Bitmap(CanPrev0.Width, CanPrev0.Height)

            Dim g As Graphics = Graphics.FromImage(RetTempBm)
            g.DrawImage(OriginalBm, 0, 0)
            ' The black fill covers the whole canvas, so what remains visible is the centred copy
            ' drawn on the next line.
            g.FillRectangle(Brushes.Black, New Rectangle(0, 0, RetTempBm.Width, RetTempBm.Height))
            ' Centres the thumbnail. For a 90x90 tile and an 80x60 thumbnail, the offset is (5,
            ' 15).
            g.DrawImage(OriginalBm, (CanPrev0.Width - OriginalBm.Width) \ 2, (CanPrev0.Height - OriginalBm.Height) \ 2)
            g.Dispose()
            OriginalBm.Dispose()
            ' The tile's previous preview is disposed before it is replaced, so each call frees
            ' the bitmap it takes over.
            If c.BackgroundImage IsNot Nothing Then c.BackgroundImage.Dispose()
            c.BackgroundImage = RetTempBm
        End If

    End Sub

    ''' <summary>
    ''' Same scheme as FilterBlue, applied to the red channel: adds DeltaRed, clamps to 0..255, then
    ''' writes pNew (modus 1) or a centred preview on c.
    ''' </summary>
    Private Sub FilterRed(ByVal c As PictureBox, ByVal modus As Integer, ByVal DeltaRed As Integer)

        Dim RetTempBm As Bitmap
        Dim x, y As Integer
        Dim theColor As Color
        Dim Blue, Red, Green As Integer
        Dim OriginalBm As New Bitmap(Workpict.Width, Workpict.Height)

        For y = 0 To Workpict.Height - 1
            If pBar.Visible Then pBar.Value = pBarmin + y
            For x = 0 To Workpict.Width - 1
                theColor = Workpict.GetPixel(x, y)
                Blue = theColor.B
                Green = theColor.G
                Red = theColor.R + DeltaRed
                Red = Math.Min(Math.Max(Red, 0), 255)
                OriginalBm.SetPixel(x, y, Color.FromArgb(Red, Green, Blue))
            Next x
        Next y

        If modus = 1 Then
            pNew.Dispose()
            pNew = New Bitmap(Workpict.Width, Workpict.Height)
            Dim g As Graphics = Graphics.FromImage(pNew)
            g.DrawImage(OriginalBm, 0, 0)
            g.Dispose()
            OriginalBm.Dispose()
            CanScroll.Refresh()
            Exit Sub
        Else

            RetTempBm = New Bitmap(CanPrev0.Width, CanPrev0.Height)

            Dim g As Graphics = Graphics.FromImage(RetTempBm)
            g.DrawImage(OriginalBm, 0, 0)
            g.FillRectangle(Brushes.Black, New Rectangle(0, 0, RetTempBm.Width, RetTempBm.Height))
            g.DrawImage(OriginalBm, (CanPrev0.Width - OriginalBm.Width) \ 2, (CanPrev0.Height - OriginalBm.Height) \ 2)
            g.Dispose()
            OriginalBm.Dispose()
            If c.BackgroundImage IsNot Nothing Then c.BackgroundImage.Dispose()
            c.BackgroundImage = RetTempBm
        End If

    End Sub


    ''' <summary>
    ''' Same scheme as FilterBlue, applied to the green channel, with DeltaGreen added and clamped.
    ''' </summary>
    Private Sub FilterGreen(ByVal c As PictureBox, ByVal modus As Integer, ByVal DeltaGreen As Integer)

        Dim RetTempBm As Bitmap
        Dim x, y As Integer
        Dim theColor As Color
        Dim Blue, Red, Green As Integer
        Dim OriginalBm As New Bitmap(Workpict.Width, Workpict.Height)

        For y = 0 To Workpict.Height - 1
            If pBar.Visible Then pBar.Value = pBarmin + y
            For x = 0 To Workpict.Width - 1
                theColor = Workpict.GetPixel(x, y)
                Blue = theColor.B
                Green = theColor.G + DeltaGreen
                Green = Math.Min(Math.Max(Green, 0), 255)
                Red = theColor.R
                OriginalBm.SetPixel(x, y, Color.FromArgb(Red, Green, Blue))
            Next x
        Next y

        If modus = 1 Then
            pNew.Dispose()
            pNew = New Bitmap(Workpict.Width, Workpict.Height)
            Dim g As Graphics = Graphics.FromImage(pNew)
            g.DrawImage(OriginalBm, 0, 0)
            g.Dispose()
            OriginalBm.Dispose()
            CanScroll.Refresh()
            Exit Sub
        Else


            RetTempBm = New Bitmap(CanPrev0.Width, CanPrev0.Height)

            Dim g As Graphics = Graphics.FromImage(RetTempBm)
            g.DrawImage(OriginalBm, 0, 0)
            g.FillRectangle(Brushes.Black, New Rectangle(0, 0, RetTempBm.Width, RetTempBm.Height))
            g.DrawImage(OriginalBm, (CanPrev0.Width - OriginalBm.Width) \ 2, (CanPrev0.Height - OriginalBm.Height) \ 2)
            g.Dispose()
            OriginalBm.Dispose()
            If c.BackgroundImage IsNot Nothing Then c.BackgroundImage.Dispose()
            c.BackgroundImage = RetTempBm
        End If

    End Sub

    ''' <summary>
    ''' Scales all three channels by p = (factor + 100) / 100 through a lookup table, then writes
    ''' pNew (modus 1) or a preview on c. Note the argument order: factor comes before modus here,
    ''' while the colour filters take modus before the delta.
    ''' </summary>
    Private Sub FilterBright(ByVal c As PictureBox, ByVal factor As Integer, ByVal modus As Integer)

        Dim RetTempBm As Bitmap
        Dim TempBm As Graphics
        Dim OriginalBm As New Bitmap(Workpict.Width, Workpict.Height)
        Dim x, y As Integer
        Dim theColor As Color
        Dim Blue, Red, Green As Integer
        Dim p As Single
        Dim pixelTable(255) As Integer

        ' Factor 20 gives p = 1.2, so 200 becomes 240 and 220 becomes 264, stored as 255. Factor
        ' -20 gives p = 0.8, so 200 becomes 160. The table is built once so that each pixel needs
        ' only lookups.
        p = (factor + 100) / 100
        For i As Integer = 0 To 255
            ' Assigning the Single product to an Integer rounds it to the nearest whole number.
            pixelTable(i) = i * p
            If pixelTable(i) > 255 Then pixelTable(i) = 255
            If pixelTable(i) < 0 Then pixelTable(i) = 0
        Next i

        For y = 0 To Workpict.Height - 1
            If pBar.Visible Then pBar.Value = pBarmin + y
            For x = 0 To Workpict.Width - 1
                theColor = Workpict.GetPixel(x, y)
                Blue = pixelTable(theColor.B)
                Green = pixelTable(theColor.G)
                Red = pixelTable(theColor.R)
                Blue = Math.Min(Math.Max(Blue, 0), 255)
                Green = Math.Min(Math.Max(Green, 0), 255)
                Red = Math.Min(Math.Max(Red, 0), 255)
                OriginalBm.SetPixel(x, y, Color.FromArgb(Red, Green, Blue))
            Next
        Next

        If modus = 1 Then
            pNew.Dispose()
            pNew = New Bitmap(Workpict.Width, Workpict.Height)
            TempBm = Graphics.FromImage(pNew)
            TempBm.DrawImage(OriginalBm, 0, 0)
            TempBm.Dispose()
            OriginalBm.Dispose()
            CanScroll.Refresh()
            Exit Sub
        Else

            RetTempBm = New Bitmap(CanPrev0.Width, CanPrev0.Height)

            Dim g As Graphics = Graphics.FromImage(RetTempBm)
            g.DrawImage(OriginalBm, 0, 0)
            g.FillRectangle(Brushes.Black, New Rectangle(0, 0, RetTempBm.Width, RetTempBm.Height))
            g.DrawImage(OriginalBm, (CanPrev0.Width - OriginalBm.Width) \ 2, (CanPrev0.Height - OriginalBm.Height) \ 2)
            g.Dispose()
            OriginalBm.Dispose()
            If c.BackgroundImage IsNot Nothing Then c.BackgroundImage.Dispose()
            c.BackgroundImage = RetTempBm
        End If

    End Sub


    ''' <summary>
    ''' Raises or lowers contrast around the image's mean grey level in two passes. The first pass
    ''' finds the mean over the inner pixels. The second remaps each channel through a table that
    ''' stretches or squeezes values around that mean. The output goes to pNew (modus 1) or a
    ''' preview on c, as in the other filters.
    ''' </summary>
    Private Sub FilterContrast(ByVal c As PictureBox, ByVal factor As Integer, ByVal modus As Integer)

        Dim RetTempBm As Bitmap
        Dim TempBm As Graphics
        Dim OriginalBm As New Bitmap(Workpict.Width, Workpict.Height)
        Dim x, y As Integer
        Dim theColor As Color
        Dim Blue, Red, Green As Integer
        Dim v As Integer
        Dim count As Integer
        Dim p As Single
        Dim BlurTable(765) As Integer

        ' Sized 0..765 so that any sum R+G+B maps to its average; a sum of 600 gives 200.
        For i As Integer = 0 To 765
            BlurTable(i) = i \ 3
        Next i

        v = 0 : count = 0
        ' Skips the one-pixel border. An image narrower or shorter than three pixels runs no rows,
        ' so count reaches the division below as 0.
        For y = 1 To Workpict.Height - 2
            If pBar.Visible Then pBar.Value = pBarmin + y
            pBar.Refresh()
            For x = 1 To Workpict.Width - 2
                theColor = Workpict.GetPixel(x, y)
                Blue = theColor.B
                Green = theColor.G
                Red = theColor.R
                v = v + BlurTable(Red + Green + Blue)
                count = count + 1
            Next
        Next
        ' v becomes the mean grey level over the pixels counted.
        v = v \ count

        p = (factor + 100) / 100

        ' Reuses the table for 0..255. With factor 20 (p = 1.2) and v = 100, x = 200 maps to 220
        ' and x = 50 maps to 40. Entries may fall below 0 or above 255, and the loop below handles
        ' that.
        For x = 0 To 255
            BlurTable(x) = (x - v) * p + v
        Next

        ' Moves the progress base past the first pass. For contrast, CommonCodeClick doubles
        ' pBar.Maximum so the second pass's highest value, 2*Height - 1, still fits.
        pBarmin += Workpict.Height

        For y = 0 To Workpict.Height - 1
            If pBar.Visible Then pBar.Value = pBarmin + y
            pBar.Refresh()
            For x = 0 To Workpict.Width - 1
                theColor = Workpict.GetPixel(x, y)
                Blue = BlurTable(theColor.B)
                Green = BlurTable(theColor.G)
                Red = BlurTable(theColor.R)

                ' Clips each out-of-range channel and moves half its excess or shortfall into each
                ' of the other two, repeating until all three are in range. Example: R=300, G=200,
                ' B=100. The 45 extra on red adds 45\2 = 22 to the others, giving (255, 222, 122).
                ' If all three sit at or past the same bound, they are set straight to it. \
                ' truncates toward zero, so a shortfall of -5 moves -2.
                Do While Blue < 0 Or Blue > 255 Or Green < 0 Or Green > 255 Or Red < 0 Or Red > 255
                    If Blue <= 0 And Green <= 0 And Red <= 0 Then
                        Blue = 0 : Green = 0 : Red = 0
                    End If
                    If Blue >= 255 And Green >= 255 And Red >= 255 Then
                        Blue = 255 : Green = 255 : Red = 255
                    End If
                    If Blue < 0 Then Green = Green + Blue \ 2 : Red = Red + Blue \ 2 : Blue = 0
                    If Blue > 255 Then Green = Green + (Blue - 255) \ 2 : Red = Red + (Blue - 255) \ 2 : Blue = 255
                    If Green < 0 Then Blue = Blue + Green \ 2 : Red = Red + Green \ 2 : Green = 0
                    If Green > 255 Then Blue = Blue + (Green - 255) \ 2 : Red = Red + (Green - 255) \ 2 : Green = 255
                    If Red < 0 Then Green = Green + Red \ 2 : Blue = Blue + Red \ 2 : Red = 0
                    If Red > 255 Then Green = Green + (Red - 255) \ 2 : Blue = Blue + (Red - 255) \ 2 : Red = 255
                Loop

                ' Final clamps applied after the loop has ended.
                Blue = Math.Min(Math.Max(Blue, 0), 255)
                Green = Math.Min(Math.Max(Green, 0), 255)
                Red = Math.Min(Math.Max(Red, 0), 255)

                OriginalBm.SetPixel(x, y, Color.FromArgb(Red, Green, Blue))
            Next
        Next

        If modus = 1 Then
            pNew.Dispose()
            pNew = New Bitmap(Workpict.Width, Workpict.Height)
            TempBm = Graphics.FromImage(pNew)
            TempBm.DrawImage(OriginalBm, 0, 0)
            TempBm.Dispose()
            OriginalBm.Dispose()
            CanScroll.Refresh()
            Exit Sub
        Else

            RetTempBm = New Bitmap(CanPrev0.Width, CanPrev0.Height)

            Dim g As Graphics = Graphics.FromImage(RetTempBm)
            g.DrawImage(OriginalBm, 0, 0)
            g.FillRectangle(Brushes.Black, New Rectangle(0, 0, RetTempBm.Width, RetTempBm.Height))
            g.DrawImage(OriginalBm, (CanPrev0.Width - OriginalBm.Width) \ 2, (CanPrev0.Height - OriginalBm.Height) \ 2)
            g.Dispose()
            OriginalBm.Dispose()
            If c.BackgroundImage IsNot Nothing Then c.BackgroundImage.Dispose()
            c.BackgroundImage = RetTempBm
        End If

    End Sub


    ''' <summary>
    ''' Applies a 3x3 sharpen: the centre has weight t = 24 + factor, each of the 8 neighbours has
    ''' weight -2, and the sum is divided by dm = 8 + factor. Because t - 16 = dm, a flat area keeps
    ''' its value. With factor 6 and every pixel at 100: (30*100 - 2*800) / 14 = 100. A centre of
    ''' 150 among 100s gives (4500 - 1600) / 14, which rounds to 207.
    ''' </summary>
    Private Sub FilterSharpen(ByVal c As PictureBox, ByVal factor As Integer, ByVal modus As Integer)
        Dim RetTempBm As Bitmap
        Dim OriginalBm As New Bitmap(Workpict.Width, Workpict.Height)
        Dim g As Graphics = Graphics.FromImage(OriginalBm)
        Dim x, y As Integer
        Dim c1, c2, c3, c4, c5, c6, c7, c8, cm As Color
        Dim Blue, Red, Green As Integer
        Dim t As Integer
        Dim dm As Integer

        ' Copies the source first, so the one-pixel border that the loops skip keeps its original
        ' colours.
        g.DrawImage(Workpict, 0, 0)

        t = 24 + factor
        dm = 8 + factor

        For y = 1 To Workpict.Height - 2
            If pBar.Visible Then pBar.Value = pBarmin + y
            pBar.Refresh()
            For x = 1 To Workpict.Width - 2
                ' Neighbours are read from Workpict, never from OriginalBm, so every output pixel
                ' uses unchanged input.
                c1 = Workpict.GetPixel(x, y - 1)
                c2 = Workpict.GetPixel(x - 1, y)
                c3 = Workpict.GetPixel(x + 1, y)
                c4 = Workpict.GetPixel(x, y + 1)
                c5 = Workpict.GetPixel(x + 1, y + 1)
                c6 = Workpict.GetPixel(x - 1, y + 1)
                c7 = Workpict.GetPixel(x + 1, y - 1)
                c8 = Workpict.GetPixel(x - 1, y - 1)
                cm = Workpict.GetPixel(x, y)

                ' CInt on the first operand makes the whole sum Integer, so eight channels
                ' totalling up to 2040 fit. The / division is floating point, and assigning it to
                ' an Integer rounds it.
                Blue = CInt(c1.B) + c2.B + c3.B + c4.B + c5.B + c6.B + c7.B + c8.B
                Blue = (t * cm.B - 2 * Blue) / dm
                Green = CInt(c1.G) + c2.G + c3.G + c4.G + c5.G + c6.G + c7.G + c8.G
                Green = (t * cm.G - 2 * Green) / dm
                Red = CInt(c1.R) + c2.R + c3.R + c4.R + c5.R + c6.R + c7.R + c8.R
                Red = (t * cm.R - 2 * Red) / dm

                Blue = Math.Min(Math.Max(Blue, 0), 255)
                Green = Math.Min(Math.Max(Green, 0), 255)
                Red = Math.Min(Math.Max(Red, 0), 255)

                OriginalBm.SetPixel(x, y, Color.FromArgb(Red, Green, Blue))
            Next
        Next
        g.Dispose()

        If modus = 1 Then
            pNew.Dispose()
            pNew = New Bitmap(Workpict.Width, Workpict.Height)
            g = Graphics.FromImage(pNew)
            g.DrawImage(OriginalBm, 0, 0)
            g.Dispose()
            OriginalBm.Dispose()
            CanScroll.Refresh()
            Exit Sub
        Else

            RetTempBm = New Bitmap(CanPrev0.Width, CanPrev0.Height)

            g = Graphics.FromImage(RetTempBm)
            g.DrawImage(OriginalBm, 0, 0)
            g.FillRectangle(Brushes.Black, New Rectangle(0, 0, RetTempBm.Width, RetTempBm.Height))
            g.DrawImage(OriginalBm, (CanPrev0.Width - OriginalBm.Width) \ 2, (CanPrev0.Height - OriginalBm.Height) \ 2)
            g.Dispose()
            OriginalBm.Dispose()
            If c.BackgroundImage IsNot Nothing Then c.BackgroundImage.Dispose()
            c.BackgroundImage = RetTempBm
        End If
    End Sub

    ''' <summary>
    ''' Smooths each inner pixel by averaging it with its four edge neighbours, copying the border
    ''' unchanged, then writes pNew (modus 1) or a preview on c.
    ''' </summary>
    Private Sub FilterSmooth(ByVal c As PictureBox, ByVal modus As Integer)
        Dim RetTempBm As Bitmap
        Dim OriginalBm As New Bitmap(Workpict.Width, Workpict.Height)
        Dim g As Graphics = Graphics.FromImage(OriginalBm)
        Dim x, y As Integer
        Dim c1, c2, c3, c4, c5 As Color
        Dim Blue, Red, Green As Integer

        g.DrawImage(Workpict, 0, 0)

        For y = 1 To Workpict.Height - 2
            If pBar.Visible Then pBar.Value = pBarmin + y
            For x = 1 To Workpict.Width - 2
                c1 = Workpict.GetPixel(x, y)
                c2 = Workpict.GetPixel(x - 1, y)
                c3 = Workpict.GetPixel(x, y - 1)
                c4 = Workpict.GetPixel(x, y + 1)
                c5 = Workpict.GetPixel(x + 1, y)

                Blue = CInt(c1.B) + c2.B + c3.B + c4.B + c5.B
                Green = CInt(c1.G) + c2.G + c3.G + c4.G + c5.G
                Red = CInt(c1.R) + c2.R + c3.R + c4.R + c5.R

                ' Integer average: channel values 100, 110, 120, 130, 140 sum to 600, and 600\5
                ' gives 120.
                Blue = Math.Min(Math.Max(Blue \ 5, 0), 255)
                Green = Math.Min(Math.Max(Green \ 5, 0), 255)
                Red = Math.Min(Math.Max(Red \ 5, 0), 255)

                OriginalBm.SetPixel(x, y, Color.FromArgb(Red, Green, Blue))
            Next
        Next
        g.Dispose()

        If modus = 1 Then
            pNew.Dispose()
            pNew = New Bitmap(Workpict.Width, Workpict.Height)
            g = Graphics.FromImage(pNew)
            g.DrawImage(OriginalBm, 0, 0)
            g.Dispose()
            OriginalBm.Dispose()
            CanScroll.Refresh()
            Exit Sub
        Else
            RetTempBm = New Bitmap(CanPrev0.Width, CanPrev0.Height)

            g = Graphics.FromImage(RetTempBm)
            g.DrawImage(OriginalBm, 0, 0)
            g.FillRectangle(Brushes.Black, New Rectangle(0, 0, RetTempBm.Width, RetTempBm.Height))
            g.DrawImage(OriginalBm, (CanPrev0.Width - OriginalBm.Width) \ 2, (CanPrev0.Height - OriginalBm.Height) \ 2)
            g.Dispose()
            OriginalBm.Dispose()
            If c.BackgroundImage IsNot Nothing Then c.BackgroundImage.Dispose()
            c.BackgroundImage = RetTempBm
        End If
    End Sub

    Private Sub DoRedo()
        ' True only while RedoUndoI < RedoUndoIcount, the same test Redovalue uses to enable the
        ' button.
        If RedoUndoI + 1 < RedoUndoIcount + 1 Then
            ' This local hides the Workpict field, so the field is left alone here until
            ' ShowSmallPicts rebuilds it.
            Dim Workpict As Bitmap
            Dim g As Graphics
            RedoUndoI = RedoUndoI + 1
            Workpict = Image.FromFile(ItemsPath + "UndoBitmap" + LTrim(Str(RedoUndoI)) + ".bmp")

            ' The loaded image is drawn into a new pNew, so pNew does not depend on the
            ' file-backed bitmap that is disposed a few lines later.
            pNew.Dispose()
            pNew = New Bitmap(Workpict.Width, Workpict.Height)
            g = Graphics.FromImage(pNew)
            g.DrawImage(Workpict, New Point(0, 0))
            g.Dispose()
            ' Writes the snapshot over the item file, so an undo or redo reaches disk before OK is
            ' pressed.
            Workpict.Save(ItemsPath + "PMB" + LTrim(Str(100 * (SelPage - 1) + ObjPtr)) + ".bmp")
            Workpict.Dispose()
            CanScroll.Refresh()
            ShowSmallPicts()
        End If
        SetStatusRedoUndo()
    End Sub

    Private Sub DoUndo()

        ' Allows a step down to index 0. SetUndo numbers snapshots from 1 upward, so
        ' UndoBitmap0.bmp has to exist already for this load.
        If RedoUndoI - 1 >= 0 Then
            Dim Workpict As Bitmap
            Dim g As Graphics
            RedoUndoI = RedoUndoI - 1
            Workpict = Image.FromFile(ItemsPath + "UndoBitmap" + LTrim(Str(RedoUndoI)) + ".bmp")

            pNew.Dispose()
            pNew = New Bitmap(Workpict.Width, Workpict.Height)
            g = Graphics.FromImage(pNew)
            g.DrawImage(Workpict, New Point(0, 0))
            g.Dispose()
            Workpict.Save(ItemsPath + "PMB" + LTrim(Str(100 * (SelPage - 1) + ObjPtr)) + ".bmp")

            Workpict.Dispose()

            CanScroll.Refresh()
            ShowSmallPicts()
        End If
        SetStatusRedoUndo()
    End Sub

    ''' <summary>
    ''' Shrinks pNew into Workpict so its longer side is at most 80 pixels and then fills all twelve
    ''' tiles. A 400x200 image gives fX = 5 and fy = 2.5, so it is divided by 5 to 80x40. A 50x30
    ''' image has both factors clamped to 1 and stays 50x30, so images are never enlarged.
    ''' </summary>
    Private Sub ShowSmallPicts()
        Dim fX, fy As Single
        Dim WorkpictW, Workpicth As Integer
        Dim g As Graphics

        fX = pNew.Width / 80
        fy = pNew.Height / 80
        If fX < 1 Then fX = 1
        If fy < 1 Then fy = 1

        If fX > fy Then
            WorkpictW = pNew.Width / fX
            Workpicth = pNew.Height / fX
        Else
            WorkpictW = pNew.Width / fy
            Workpicth = pNew.Height / fy
        End If

        ' Replaces the shared filter input. Every preview call below reads this thumbnail.
        If Workpict IsNot Nothing Then Workpict.Dispose()
        Workpict = New Bitmap(WorkpictW, Workpicth)
        g = Graphics.FromImage(Workpict)
        g.DrawImage(pNew, New Rectangle(0, 0, Workpict.Width, Workpict.Height), New Rectangle(0, 0, pNew.Width, pNew.Height), GraphicsUnit.Pixel)
        g.Dispose()

        ' Every preview call uses modus 0. FilterBright and FilterContrast take (tile, factor,
        ' modus), while the colour filters take (tile, modus, delta).
        FilterBright(CanPrev2, 20, 0)
        FilterBright(CanPrev1, -20, 0)
        FilterContrast(CanPrev5, 20, 0)
        FilterContrast(CanPrev4, -20, 0)
        FilterRed(CanPrev0, 0, 25)
        FilterRed(CanPrev9, 0, -25)
        FilterGreen(CanPrev3, 0, 25)
        FilterGreen(CanPrev10, 0, -25)
        FilterBlue(CanPrev6, 0, 25)
        FilterBlue(CanPrev11, 0, -25)
        FilterSharpen(CanPrev7, 6, 0)
        FilterSmooth(CanPrev8, 0)

    End Sub

    ''' <summary>
    ''' Enables the Undo and Redo buttons from the current index and count.
    ''' </summary>
    Sub SetStatusRedoUndo()

        PubUndo.Enabled = Undovalue()
        PubRedo.Enabled = Redovalue()

    End Sub

    Private Sub SetUndo()

        Dim TempBm As Bitmap
        Dim g As Graphics

        RedoUndoIcount = RedoUndoI
        RedoUndoIcount = RedoUndoIcount + 1
        RedoUndoI = RedoUndoIcount

        ' Snapshots are taken from a separate copy of pNew, so the bitmap that gets saved is not
        ' pNew itself.
        TempBm = New Bitmap(pNew.Width, pNew.Height)
        g = Graphics.FromImage(TempBm)
        g.DrawImage(pNew, New Point(0, 0))
        TempBm.Save(ItemsPath + "UndoBitmap" + LTrim(Str(RedoUndoIcount)) + ".bmp")
        TempBm.Dispose()
        SetStatusRedoUndo()
    End Sub

    Private Function Redovalue() As Boolean

        ' Redo is possible when snapshots exist above the current index.
        If RedoUndoIcount > 0 And RedoUndoI < RedoUndoIcount Then
            Redovalue = True
        Else
            Redovalue = False
        End If
    End Function

    Private Function Undovalue() As Boolean

        ' Undo is possible from index 1 up to RedoUndoIcount.
        If RedoUndoI > 0 And RedoUndoI < RedoUndoIcount + 1 Then
            Undovalue = True
        Else
            Undovalue = False
        End If
    End Function

    Private Sub PubRedo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PubRedo.Click
        DoRedo()
    End Sub

    Private Sub PubUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PubUndo.Click
        DoUndo()
    End Sub

    ''' <summary>
    ''' One handler serves all twelve tiles. The index returned for sender chooses the filter in
    ''' CommonCodeClick.
    ''' </summary>
    Private Sub CanPrev0_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CanPrev0.Click, CanPrev1.Click, CanPrev11.Click, CanPrev10.Click, CanPrev9.Click, CanPrev8.Click, CanPrev7.Click, CanPrev6.Click, CanPrev5.Click, CanPrev4.Click, CanPrev3.Click, CanPrev2.Click
        CommonCodeClick(GetCanvasIndex(sender, "CanPrev", 11))
    End Sub

    ''' <summary>
    ''' Runs the chosen filter on a full-size copy of pNew, which replaces pNew. It then refreshes
    ''' the tiles from the new image and records the result as an undo snapshot. SetUndo comes last
    ''' so the snapshot holds the filtered image.
    ''' </summary>
    Private Sub CommonCodeClick(ByVal index As Integer)
        Dim g As Graphics
        ' Full-size input for the filter, which will read Workpict instead of the thumbnail left
        ' by ShowSmallPicts.
        Workpict = New Bitmap(pNew.Width, pNew.Height)
        g = Graphics.FromImage(Workpict)
        g.DrawImage(pNew, 0, 0)
        ' The bar starts at 0 with a range of one pass over pNew's rows.
        pBarmin = 0
        pBar.Value = 0
        pBar.Visible = True
        pBar.Maximum = pNew.Height

        ' Index pairs invert each other: 0/9 red, 3/10 green, 6/11 blue at plus and minus 25; 1/2
        ' brightness and 4/5 contrast at -20 and +20. 7 sharpens with factor 6 and 8 smooths.
        If index = 0 Then FilterRed(CanScroll, 1, 25)
        If index = 9 Then FilterRed(CanScroll, 1, -25)
        If index = 1 Then FilterBright(CanScroll, -20, 1)
        If index = 2 Then FilterBright(CanScroll, 20, 1)
        If index = 3 Then FilterGreen(CanScroll, 1, 25)
        If index = 10 Then FilterGreen(CanScroll, 1, -25)
        ' In a single-line If, both statements after the colon are conditional, so the bar only
        ' gets the extra range when contrast's two passes run.
        If index = 4 Then pBar.Maximum = pBar.Maximum + pNew.Height : FilterContrast(CanScroll, -20, 1)
        If index = 5 Then pBar.Maximum = pBar.Maximum + pNew.Height : FilterContrast(CanScroll, 20, 1)
        If index = 6 Then FilterBlue(CanScroll, 1, 25)
        If index = 11 Then FilterBlue(CanScroll, 1, -25)
        If index = 7 Then FilterSharpen(CanScroll, 6, 1)
        If index = 8 Then FilterSmooth(CanScroll, 1)

        ' Hidden before the tiles are rebuilt, so the preview filters skip setting pBar.Value.
        pBar.Visible = False

        ShowSmallPicts()
        SetUndo()
    End Sub

    ''' <summary>
    ''' Stores the new offsets and repaints. Paint reads them, so both have to be set before
    ''' Refresh.
    ''' </summary>
    Private Sub ScrollMeTo(ByVal x As Integer, ByVal y As Integer)
        CanT = y : CanL = x
        CanScroll.Refresh()

    End Sub

    Private Sub ScrollBar1_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles ScrollBar1.Scroll
        ' Horizontal bar: a value of 120 stores CanL = -120, and Paint then starts the source at x
        ' = 120.
        ScrollMeTo(-ScrollBar1.Value, CanT)
    End Sub

    Private Sub ScrollBar2_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles ScrollBar2.Scroll
        ScrollMeTo(CanL, -ScrollBar2.Value)
    End Sub

    Private Sub CanScroll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CanScroll.Click

    End Sub

    Private Sub CanScroll_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles CanScroll.Paint

        ' Copies a window of pNew the size of the control, starting at (-CanL, -CanT), onto the
        ' control at 1:1 scale.
        e.Graphics.DrawImage(pNew _
            , New Rectangle(0, 0, CanScroll.Width, CanScroll.Height) _
            , New Rectangle(0 - CanL, 0 - CanT, CanScroll.Width, CanScroll.Height) _
            , GraphicsUnit.Pixel)

    End Sub

    Private Sub FrmVariations_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Rebuilds the tiles from the current pNew every time the form is activated.
        ShowSmallPicts()
    End Sub

End Class
