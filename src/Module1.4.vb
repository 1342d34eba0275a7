' Helpers for a two-page layout editor: they load page headers, footers and object boxes from a
' data file into module-level arrays, fit and centre objects on a page, draw rich text and whole
' pages into bitmaps, and size the main form for the selected format. Object state is shared
' through arrays indexed by page and slot (0 to 99), where a nonzero ObjIs marks a used slot.
' ReCenter and RePosition write an object's new box back into those arrays and also into the
' selection globals X0Sel to Y1Sel. SetupWidthHeight sets MaxPrWidth and MaxPrHeight, and
' GetDataArrays sets HFht; the fitting and drawing routines read these values.
Option Strict Off
Option Explicit On 
Partial Module Module1

    ''' <summary>
    ''' Renders the rich text file at path into the rectangle (x0, y0, dx, dy) of g, with white made
    ''' transparent so whatever is already drawn below shows through. Nothing is drawn if the file
    ''' does not exist.
    ''' </summary>
    Public Sub DrawText(ByVal g As Graphics, ByVal path As String, ByVal x0 As Integer, ByVal y0 As Integer, ByVal dx As Integer, ByVal dy As Integer)
        Dim t2p As Bitmap
        Dim g2 As Graphics
        Dim ii, ib As Integer
        Dim xF As Font
        If FileDoesExist(path) Then
            MainForm.EdFM.Enabled = True

            MainForm.EdFM.LoadFile(path)

            ' For printing, the text is laid out five times larger and then scaled down into the
            ' same rectangle, which gives a finer result. For example, a 10 pt subscript becomes
            ' 50 pt, and its offset becomes CInt(-50 / 3) = -17.
            If Print2Printer Then
                t2p = New Bitmap(dx * 5, dy * 5)
                ' From the last character to the first: under Mono a character's new font moves the
                ' selection of the characters after it, and the place past the end has no font.
                For ii = Len(MainForm.EdFM.Text) - 1 To 0 Step -1
                    MainForm.EdFM.SelectionStart = ii
                    MainForm.EdFM.SelectionLength = 1
                    xF = MainForm.EdFM.SelectionFont
                    ib = MainForm.EdFM.SelectionCharOffset
                    ' This changes the fonts inside EdFM itself, so the enlarged text stays in the
                    ' control until the next LoadFile replaces it.
                    MainForm.EdFM.SelectionFont = New Drawing.Font(xF.FontFamily, 5 * xF.Size)
                    If ib < 0 Then MainForm.EdFM.SelectionCharOffset = CInt(-5 * xF.Size / 3)
                    If ib > 0 Then MainForm.EdFM.SelectionCharOffset = CInt(5 * xF.Size / 3)
                Next
            Else
                t2p = New Bitmap(dx, dy)
            End If
            g2 = Graphics.FromImage(t2p)
            g2.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
            PrintText.PrintText2Bitmap(MainForm.EdFM, g2, 0, 0, t2p.Width - 1, t2p.Height - 1)

            MainForm.EdFM.Enabled = False
            t2p.MakeTransparent(Color.White)
            g.DrawImage(t2p, New RectangleF(x0, y0, dx, dy), New RectangleF(0, 0, t2p.Width, t2p.Height), GraphicsUnit.Pixel)
            g2.Dispose()
            t2p.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Reads one block of 24 pages from the file wou &amp; "PMB0001", starting at page vuwou. Each
    ''' page has four header and footer lines, followed by 100 slots of six lines each. For pages 0
    ''' to 23 that is 96 + 14400 lines in a fixed order, and when vuwou is 0 two more lines follow
    ''' for HFht and MaxPage.
    ''' </summary>
    Public Sub GetDataArrays(ByVal wou As String, ByVal vuwou As Integer)
        Dim ii, nextfile As Integer
        Dim Slot As Integer
        nextfile = FreeFile()
        FileOpen(nextfile, wou & "PMB0001", OpenMode.Binary, OpenAccess.Default, OpenShare.Default)
        ' The Finally block frees the file number even when a read fails partway through. In that
        ' case the arrays are left partly updated.
        Try
        For ii = vuwou To vuwou + 23
            Header(ii) = ExtractString(LineInput(nextfile))
            ' Val turns a missing or non-numeric line into 0. For ObjIs this means the slot counts
            ' as free.
            HeaderF(ii) = Val(LineInput(nextfile))
            Footer(ii) = ExtractString(LineInput(nextfile))
            FooterF(ii) = Val(LineInput(nextfile))
        Next
        For ii = vuwou To vuwou + 23
            For Slot = 0 To 99
                ObjX0(ii, Slot) = Val(LineInput(nextfile))
                ObjY0(ii, Slot) = Val(LineInput(nextfile))
                ObjX1(ii, Slot) = Val(LineInput(nextfile))
                ObjY1(ii, Slot) = Val(LineInput(nextfile))
                ObjIs(ii, Slot) = Val(LineInput(nextfile))
                ObjDt(ii, Slot) = ExtractString(LineInput(nextfile))
            Next
        Next
        If vuwou = 0 Then
            HFht = Val(LineInput(nextfile))
            MaxPage = Val(LineInput(nextfile))
        End If
        Finally
        FileClose(nextfile)
        End Try
    End Sub

    ''' <summary>
    ''' Drops the first and last character of text. For example, a 5-character value returns its
    ''' middle three characters, and any text of 2 characters or fewer returns "".
    ''' </summary>
    Public Function ExtractString(ByVal text As String) As Object
        ExtractString = ""
        If text <> "" Then
            If Len(text) > 2 Then
                ExtractString = Mid(text, 2, Len(text) - 2)
            End If
        End If
    End Function

    Public Function FileDoesExist(ByVal wee As String) As Boolean
        Dim objFSO As Scripting.FileSystemObject
        objFSO = New Scripting.FileSystemObject
        objFSO = CreateObject("Scripting.FileSystemObject")
        FileDoesExist = objFSO.FileExists(wee)
    End Function
    Public Function GetNameFromPath(ByVal path As String) As String
        Dim ii As Integer
        ' Without a backslash or slash, the whole path is returned.
        ii = InStrRev(Replace(path, "/", "\"), "\")
        ' For example, "a/b\c.txt" finds its last separator at position 4 and returns the final 5
        ' characters, "c.txt".
        GetNameFromPath = Right(path, Len(path) - ii)
    End Function

    ''' <summary>
    ''' Returns the first slot on the page whose ObjIs is 0, and 99 when every slot is in use. A
    ''' result of 99 therefore does not by itself show that slot 99 is free.
    ''' </summary>
    Public Function PtrToNextFreeObject(ByVal page As Integer) As Integer
        Dim i As Integer
        PtrToNextFreeObject = 99
        For i = 0 To 99
            If ObjIs(page, i) = 0 Then
                PtrToNextFreeObject = i
                ' Setting i to 99 makes Next step past the loop bound, so the loop stops at the
                ' first free slot.
                i = 99
            End If
        Next i
    End Function

    ''' <summary>
    ''' Fits a pW by pH item into the usable area without enlarging it and keeps its aspect ratio by
    ''' dividing by the larger scale factor. It then centres the item in MaxPrWidth - 4 by
    ''' MaxPrHeight - 4 and copies the box into the selection.
    ''' </summary>
    Public Sub ReCenter(ByVal page As Integer, ByVal Ptr As Integer, ByVal pW As Integer, ByVal pH As Integer)
        Dim x, y As Single
        ObjX0(page, Ptr) = 1
        ObjY0(page, Ptr) = HFht + 1
        x = pW / (MaxPrWidth - 15)
        y = pH / (MaxPrHeight - 15 - 2 * HFht)
        If x < 1 Then x = 1
        If y < 1 Then y = 1
        ' Example: MaxPrWidth 270, MaxPrHeight 243, HFht 20 and a 510 by 188 item give x = 2 and y
        ' = 1, so X1 = 255 and Y1 = 94. Centring then gives X0 = (266 - 255 + 1) \ 2 = 6, X1 =
        ' 260, Y0 = (239 - 94 + 21) \ 2 = 83 and Y1 = 156.
        If x > y Then
            ObjX1(page, Ptr) = pW / x
            ObjY1(page, Ptr) = pH / x
        Else
            ObjX1(page, Ptr) = pW / y
            ObjY1(page, Ptr) = pH / y

        End If
        ' The temporary box has to be copied out before centring, because the new X0 and Y0 are
        ' computed from its old extents.
        X0Sel = ObjX0(page, Ptr)
        Y0Sel = ObjY0(page, Ptr)
        X1Sel = ObjX1(page, Ptr)
        Y1Sel = ObjY1(page, Ptr)
        ObjX0(page, Ptr) = (MaxPrWidth - 4 - X1Sel + X0Sel) \ 2
        ObjX1(page, Ptr) = ObjX0(page, Ptr) + X1Sel - X0Sel
        ObjY0(page, Ptr) = (MaxPrHeight - 4 - Y1Sel + Y0Sel) \ 2
        ObjY1(page, Ptr) = ObjY0(page, Ptr) + Y1Sel - Y0Sel
        X0Sel = ObjX0(page, Ptr)
        Y0Sel = ObjY0(page, Ptr)
        X1Sel = ObjX1(page, Ptr)
        Y1Sel = ObjY1(page, Ptr)
    End Sub

    Public Function Mini(ByVal a1 As Integer, ByVal a2 As Integer) As Integer
        If a1 < a2 Then
            Mini = a1
        Else
            Mini = a2
        End If
    End Function
    Public Function Maxi(ByVal a1 As Integer, ByVal a2 As Integer) As Integer
        If a1 > a2 Then
            Maxi = a1
        Else
            Maxi = a2
        End If
    End Function
    ''' <summary>
    ''' Clamps c to the range cmin..cmax. When cmin &gt; cmax, cmin wins for values below it.
    ''' </summary>
    Public Function XYCalc(ByVal c As Integer, ByVal cmin As Integer, ByVal cmax As Integer) As Integer
        If c < cmin Then
            XYCalc = cmin
        ElseIf c > cmax Then
            XYCalc = cmax
        Else
            XYCalc = c
        End If
    End Function
    ''' <summary>
    ''' Only WhatMiniBook values 0 to 4 change the sizes; any other value keeps the previous ones.
    ''' In every format Pabeier is MaxPr + 16, DeckelWidth is 2 * PabeierWidth + 16, and
    ''' DeckelHeight is PabeierHeight + 15.
    ''' </summary>
    Public Sub SetupWidthHeight()
        MainForm.Width = 800 : MainForm.Height = 740
        If WhatMiniBook = 0 Then
            MaxPrWidth = 270 : MaxPrHeight = 243 : PabeierWidth = 286 : PabeierHeight = 259
            DeckelWidth = 588 : DeckelHeight = 274
        End If
        If WhatMiniBook = 1 Then
            MaxPrWidth = 370 : MaxPrHeight = 550 : PabeierWidth = 386 : PabeierHeight = 566
            DeckelWidth = 788 : DeckelHeight = 581
        End If
        If WhatMiniBook = 2 Then
            MaxPrWidth = 270 : MaxPrHeight = 370 : PabeierWidth = 286 : PabeierHeight = 386
            DeckelWidth = 588 : DeckelHeight = 401
        End If
        If WhatMiniBook = 3 Then
            MaxPrWidth = 270 : MaxPrHeight = 180 : PabeierWidth = 286 : PabeierHeight = 196
            DeckelWidth = 588 : DeckelHeight = 211
        End If
        If WhatMiniBook = 4 Then
            MaxPrWidth = 370 : MaxPrHeight = 270 : PabeierWidth = 386 : PabeierHeight = 286
            DeckelWidth = 788 : DeckelHeight = 301
        End If

        ' Both bitmaps are replaced on every call, so anything drawn on them earlier is lost.
        BackNT = New Bitmap(MaxPrWidth, MaxPrHeight)
        BackNTBox.Image = BackNT
        BackgroundPattern = New Bitmap(128, 128)

        MainForm.CanM0.Width = MaxPrWidth + 2 : MainForm.CanM0.Height = MaxPrHeight + 2
        MainForm.PanMain.Width = 2 * MaxPrWidth + 32 : MainForm.PanMain.Height = MaxPrHeight + 82
        ' The two canvases sit side by side, and the panel is centred in the fixed 800 by 740
        ' form.
        MainForm.PanMain.Left = (800 - MainForm.PanMain.Width) \ 2 : MainForm.PanMain.Top = (740 - MainForm.PanMain.Height) \ 2

        MainForm.CanM0.Left = 8 : MainForm.CanM0.Top = 26
        MainForm.Rec0.Width = MainForm.CanM0.Width : MainForm.Rec0.Height = MainForm.CanM0.Height : MainForm.Rec0.Top = MainForm.CanM0.Top : MainForm.Rec0.Left = MainForm.CanM0.Left
        MainForm.StTSeit0.Top = 6 : MainForm.StTSeit0.Left = MainForm.CanM0.Left : MainForm.StTSeit0.Width = MainForm.CanM0.Width
        Dim w As Integer = MainForm.CanM0.Width : Dim h As Integer = MainForm.CanM0.Height
        MainForm.CanM1.Width = w : MainForm.CanM1.Height = h : MainForm.CanM1.Left = MaxPrWidth + 20 : MainForm.CanM1.Top = 26
        ' Rec1 is 2 pixels larger than CanM1 on each side, so it frames the right canvas. Rec0
        ' covers CanM0 exactly.
        MainForm.Rec1.Width = w + 4 : MainForm.Rec1.Height = h + 4 : MainForm.Rec1.Top = MainForm.CanM1.Top - 2 : MainForm.Rec1.Left = MainForm.CanM1.Left - 2
        MainForm.StTSeit1.Top = 6 : MainForm.StTSeit1.Width = MainForm.CanM1.Width : MainForm.StTSeit1.Left = MainForm.CanM1.Left

        MainForm.BvbRightMax.Top = MainForm.CanM0.Top + MainForm.CanM0.Height + 7
        MainForm.BvbRight.Top = MainForm.BvbRightMax.Top
        MainForm.BvbEdit.Top = MainForm.BvbRightMax.Top
        MainForm.BvbLeft.Top = MainForm.BvbRightMax.Top
        MainForm.BvbLeftMin.Top = MainForm.BvbRightMax.Top

        ' The buttons are placed right to left, starting flush with the right edge of CanM1. Each
        ' one steps left by the width of the button to its right plus 7.
        MainForm.BvbRightMax.Left = MainForm.CanM1.Left + MainForm.CanM1.Width - MainForm.BvbRightMax.Width
        MainForm.BvbRight.Left = MainForm.BvbRightMax.Left - MainForm.BvbRightMax.Width - 7
        MainForm.BvbEdit.Left = MainForm.BvbRight.Left - MainForm.BvbRight.Width - 7
        MainForm.BvbLeft.Left = MainForm.BvbEdit.Left - MainForm.BvbEdit.Width - 7
        MainForm.BvbLeftMin.Left = MainForm.BvbLeft.Left - MainForm.BvbLeft.Width - 7
    End Sub

    ''' <summary>
    ''' Paints the page on white and saves it as a thumbnail file, replacing any old one. Pages
    ''' below 24 go to ItemsPath, and others go to the current album folder. The tiled background
    ''' pattern is used only for pages below 24.
    ''' </summary>
    Public Sub Draw2Pict(ByVal page As Integer)
        Dim pict As New PictureBox
        Dim ob As Integer
        Dim pictBitmap As Bitmap = New Bitmap(MaxPrWidth, MaxPrHeight)
        Dim xx, yy As Integer
        Dim gr As Graphics

        pict.Image = pictBitmap
        gr = Graphics.FromImage(pictBitmap)
        gr.Clear(Color.White)
        If page < 24 Then
            If DrawBackground Then
                LoadBackgroundPattern()
                For yy = 0 To MaxPrHeight - 4 Step BackgroundPattern.Height
                    For xx = 0 To MaxPrWidth Step BackgroundPattern.Width
                        gr.DrawImage(BackgroundPattern, New Point(xx, yy))
                    Next xx
                Next yy
            End If

        End If
        ' Slots are drawn in index order, so a higher slot covers a lower one. Header and footer
        ' are drawn after all objects, so they appear on top.
        For ob = 0 To 99
            If ObjIs(page, ob) <> 0 Then
                Drawobject(gr, 0, 0, page, ob)
            End If
        Next ob
        DrawHF(gr, 0, 0, page)
        Dim ThumB2 As String
        If page < 24 Then
            ' Str puts a leading space before a positive number, and LTrim removes it, so page 3
            ' gives "ThumB3.bmp".
            ThumB2 = ItemsPath & "ThumB" & LTrim(Str(page)) & ".bmp"
            If FileDoesExist(ThumB2) Then Kill(ThumB2)
            pict.Image.Save(ThumB2)
        Else

            ThumB2 = DocPath & "\MBAlbum\" & LastAlbum & "\" & "ThumB" & LTrim(Str(page)) & ".bmp"
            If FileDoesExist(ThumB2) Then Kill(ThumB2)
            pict.Image.Save(ThumB2)

        End If
        gr.Dispose()
        pict.Dispose()
        pictBitmap.Dispose()
    End Sub

    ''' <summary>
    ''' Resizes the object while keeping its origin, never scaling it above pW by pH, and keeps the
    ''' aspect ratio. With modus 1 the bound is the space from the selection's top-left corner to
    ''' the page margin, minus HFht. Otherwise the bound is the current selection size. X0Sel and
    ''' Y0Sel are expected to equal the object's origin.
    ''' </summary>
    Public Sub RePosition(ByVal page As Integer, ByVal Ptr As Integer, ByVal pW As Integer, ByVal pH As Integer, ByVal modus As Integer)
        Dim b, h As Integer
        Dim nw, nh As Integer
        Dim x, y As Single
        If modus = 1 Then
            b = MaxPrWidth - 4 - X0Sel
            h = MaxPrHeight - 4 - HFht - Y0Sel
            x = pW / b : y = pH / h
            If x > y Then
                nw = pW / x
                nh = pH / x
            Else
                nw = pW / y
                nh = pH / y
            End If
        Else
            nw = X1Sel - X0Sel
            nh = Y1Sel - Y0Sel
        End If
        ' Example: a 100 by 50 selection and a 400 by 100 item give x = 4 and y = 2. Dividing by 4
        ' produces a box 100 wide and 25 high.
        x = pW / nw : y = pH / nh
        If x < 1 Then x = 1
        If y < 1 Then y = 1
        If x > y Then
            ObjX1(page, Ptr) = ObjX0(page, Ptr) + pW / x
            ObjY1(page, Ptr) = ObjY0(page, Ptr) + pH / x
        Else
            ObjX1(page, Ptr) = ObjX0(page, Ptr) + pW / y
            ObjY1(page, Ptr) = ObjY0(page, Ptr) + pH / y
        End If
        X0Sel = ObjX0(page, Ptr)
        Y0Sel = ObjY0(page, Ptr)
        X1Sel = ObjX1(page, Ptr)
        Y1Sel = ObjY1(page, Ptr)
    End Sub

    ''' <summary>
    ''' Measures only the first character of s as laid out at (x, y) in a TxtSize box and stores its
    ''' bounds in CharWidth and CharHeight. An empty s stores 0 for both.
    ''' </summary>
    Public Sub CharSize(ByVal s As String, ByVal x As Single, ByVal y As Single, ByVal TxtSize As SizeF, ByVal Txtfont As Font, ByVal g As Graphics)
        Dim strRanges(0) As CharacterRange
        Dim txtRect, strRect As RectangleF
        Dim strFormat As StringFormat
        Dim stringRegions(1) As Region

        If s <> "" Then
            strRanges(0) = New CharacterRange(0, 1)
            txtRect = New RectangleF(x, y, TxtSize.Width, TxtSize.Height)
            strFormat = New StringFormat()

            strFormat.SetMeasurableCharacterRanges(strRanges)
            stringRegions = g.MeasureCharacterRanges(s, Txtfont, txtRect, strFormat)
            strRect = stringRegions(0).GetBounds(g)
            ' The regions and the format hold GDI+ resources, so they are disposed as soon as the
            ' bounds have been read.
            For Each rg As Region In stringRegions
                rg.Dispose()
            Next
            strFormat.Dispose()

            CharWidth = strRect.Width : CharHeight = strRect.Height
        Else
            CharWidth = 0 : CharHeight = 0
        End If
    End Sub

    ''' <summary>
    ''' Returns ii when the sender's Name equals nom followed by ii, for ii from 0 to iMax. With no
    ''' match the function returns 0, the same result as a match on index 0. The sender must be a
    ''' PictureBox or CType throws.
    ''' </summary>
    Public Function GetCanvasIndex(ByVal sender As Object, ByVal nom As String, ByVal iMax As Integer) As Integer
        Dim thispic As String
        thispic = CType(sender, PictureBox).Name
        For ii As Integer = 0 To iMax
            If thispic = nom & CStr(ii) Then
                GetCanvasIndex = ii
                ii = iMax
            End If
        Next
    End Function

    Public Sub DeletePath(ByVal wou As String)
        Dim objFSO As Scripting.FileSystemObject
        objFSO = New Scripting.FileSystemObject
        objFSO = CreateObject("Scripting.FileSystemObject")
        ' With force set to False, FileSystemObject does not remove read-only files.
        If objFSO.FileExists(wou) Then objFSO.DeleteFile(wou, False)
    End Sub

    ''' <summary>
    ''' Builds a 6-column by 5-row swatch image from Farw(0) to Farw(29), where row j and column ii
    ''' use Farw(6 * j + ii). Swatches sit on a 16-pixel pitch, so index 15 (row 2, column 3) has
    ''' its frame at (53, 37).
    ''' </summary>
    Public Function MakeColorPalette(ByVal SelectedColor As Color) As Image
        Dim pct As New PictureBox
        Dim pictBitmap As Bitmap = New Bitmap(103, 87)
        Dim ii, j As Integer
        Dim gr As Graphics
        Dim marked As Boolean

        pct.Image = pictBitmap
        gr = Graphics.FromImage(pictBitmap)
        gr.Clear(ModuleInit.Farw(4))
        gr.DrawRectangle(Pens.Black, New Rectangle(0, 0, pictBitmap.Width, pictBitmap.Height))
        marked = False
        For j = 0 To 4
            For ii = 0 To 5
                gr.DrawRectangle(Pens.Black, New Rectangle(5 + ii * 16, 5 + j * 16, 12, 12))
                Using br As New SolidBrush(ModuleInit.Farw(6 * j + ii))
                    gr.FillRectangle(br, New Rectangle(6 + ii * 16, 6 + j * 16, 11, 11))
                End Using
                ' Colours are compared by ARGB value, so a match is found even between a named
                ' colour and an equal unnamed one. Every matching swatch is highlighted.
                If SelectedColor.ToArgb = ModuleInit.Farw(6 * j + ii).ToArgb Then
                    marked = True
                    Using pn As New Pen(ModuleInit.Farw(10))
                        gr.DrawRectangle(pn, New Rectangle(4 + ii * 16, 4 + j * 16, 14, 14))
                    End Using
                    gr.DrawRectangle(Pens.Blue, New Rectangle(3 + ii * 16, 3 + j * 16, 16, 16))
                End If
            Next ii

        Next j
        gr.FillRectangle(Brushes.Black, New Rectangle(86, 70, 10, 10))
        gr.FillRectangle(Brushes.Red, New Rectangle(86, 70, 5, 5))
        gr.FillRectangle(Brushes.Green, New Rectangle(86, 76, 5, 5))
        gr.FillRectangle(Brushes.Blue, New Rectangle(92, 70, 5, 5))
        gr.FillRectangle(Brushes.Yellow, New Rectangle(92, 76, 5, 5))
        ' The four-colour square in the corner is highlighted only when no swatch matched
        ' SelectedColor.
        If Not marked Then
            Using pn As New Pen(ModuleInit.Farw(10))
                gr.DrawRectangle(pn, New Rectangle(84, 68, 14, 14))
            End Using
            gr.DrawRectangle(Pens.Blue, New Rectangle(83, 67, 16, 16))
        End If
        gr.Dispose()

        ' The returned image is pictBitmap. It is not disposed here, so the caller owns it.
        MakeColorPalette = pct.Image
    End Function

End Module
