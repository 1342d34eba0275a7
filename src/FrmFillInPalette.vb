''' <summary>
''' A dialog for choosing a fill style from a primary colour c1 and a secondary colour c2, each
''' picked in its own 6x5 colour grid, combined with a two-colour pattern (Palette 1–40), a gradient
''' (Gradient 1–21) or a picture pattern (Muster 1–24), where 0 means not chosen. Each click handler
''' updates these public fields and then calls SetPalette. SetPalette redraws the three selection
''' grids in the current colours, marks the chosen cell, and rebuilds both the sample preview and
''' BckgrdPat, a 128x128 texture of the result. The handlers clear the other two styles when one is
''' picked. OldPatternGrad keeps the style that a picture pattern replaced, so a later colour change
''' can restore it.
''' </summary>
Public Class FrmFillInPalette


#Region "Lokale Deklarationsteil"

    'Parameterübergabe Ausgabedaten an Hauptfenster
    Public c1 As Color 'Primärfarbe
    Public c2 As Color 'Sekundärfarbe
    Public Muster As Integer 'Muster-Nummer
    Public Palette As Integer 'Farb-24-Palette
    Public Gradient As Integer 'Gradient-Nummer
    ''' <summary>
    ''' 0 means nothing is saved, 100 + n means gradient n and 10 + n means palette n. For example,
    ''' replacing gradient 5 stores 105, and replacing palette 19 stores 29.
    ''' </summary>
    Public OldPatternGrad As Integer 'Hilfsvar. Muster- Gradient-Parameter von alten Fenstern

    'Übergabevariable
    Public FMuster As Image 'Sebst definiertes Muster
    ''' <summary>
    ''' Rebuilt as a new 128x128 bitmap on every SetPalette call, filled the same way as the sample
    ''' preview.
    ''' </summary>
    Public BckgrdPat As Bitmap 'Bitmap Hintergrundertextur
#End Region

#Region "Ereignisprozedur"
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The form only hides, so all public fields keep their values and the next Activated
        ' redraws from them.
        Me.Hide()
    End Sub

    Private Sub FrmFillInPalette_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Text = nthfield(LangRef(115), Sprooch + 1)

        SetPalette() 'Muster einfüllen
        CanCol.BackgroundImage = MakeColorPalette(c1) 'Farbpalette aufmachen
        CanColPal.BackgroundImage = MakeColorPalette(c2) 'Farbpalette aufmachen


        ' Only the horizontal position is pulled back so that the right edge stays on the primary
        ' screen.
        DlgFillInPalette.Left = GlobalLeft
        If DlgFillInPalette.Left + DlgFillInPalette.Width > Screen.PrimaryScreen.Bounds.Width Then 'Koordinaten links überprüfen
            DlgFillInPalette.Left = Screen.PrimaryScreen.Bounds.Width - DlgFillInPalette.Width
        End If
        DlgFillInPalette.Top = GlobalTop 'oben

    End Sub

    ''' <summary>
    ''' Cells are 16 px square and start 3 px in. A click at (40,60) gives x = 37\16 = 2 and y =
    ''' 57\16 = 3, so it selects Farw(2 + 6*3) = Farw(20). Cell (5,4) instead opens the colour
    ''' dialog, and cancelling it jumps to gehju2 without changing anything.
    ''' </summary>
    Private Sub CanCol_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CanCol.MouseDown
        'Farbe aus Palette wählen

        Dim x As Integer = (e.X - 3) \ 16 'Matrix-Koordinaten
        Dim y As Integer = (e.Y - 3) \ 16
        Dim u As Boolean = False 'Argument für Farbveränderung
        If x < 6 And y < 5 Then 'Wenn außerhalb Palette --> nix
            If x = 5 And y = 4 Then 'Computermuster wählen
                ColorDialog1.Color = c1
                ColorDialog1.AllowFullOpen = True

                If ColorDialog1.ShowDialog = DialogResult.OK Then
                    c1 = ColorDialog1.Color
                    u = True
                Else
                    GoTo gehju2
                End If
            Else
                c1 = Farw(x + 6 * y) 'Farbe wählen
                u = True
            End If
            ' A new colour drops any picture pattern and restores the palette or gradient saved in
            ' OldPatternGrad. For example, 105 gives Gradient 5 and 29 gives Palette 19. If
            ' neither a palette nor a gradient is left afterwards, Palette 19 is used so that the
            ' sample still shows a fill.
            If u = True Then 'wenn Farbe veränderbar
                Muster = 0
                If OldPatternGrad > 0 Then 'alte Parameter löschen
                    If OldPatternGrad > 100 Then
                        Gradient = OldPatternGrad - 100
                    Else
                        Palette = OldPatternGrad - 10
                    End If
                    OldPatternGrad = 0
                End If
                If Palette = 0 And Gradient = 0 Then
                    Palette = 19
                End If
                CanCol.BackgroundImage = MakeColorPalette(c1)
                SetPalette()
            End If
        End If
gehju2:
    End Sub

    ''' <summary>
    ''' Same cell mapping and state handling as CanCol_MouseDown, applied to the secondary colour
    ''' c2.
    ''' </summary>
    Private Sub CanColPal_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CanColPal.MouseDown
        'Farbe aus Palette wählen

        Dim x As Integer = (e.X - 3) \ 16 'Matrix-Koordinaten
        Dim y As Integer = (e.Y - 3) \ 16

        Dim u As Boolean = False 'Argument für Farbveränderung
        If x < 6 And y < 5 Then 'Wenn außerhalb Palette --> nix
            If x = 5 And y = 4 Then 'Computermuster wählen
                ColorDialog1.Color = c2
                ColorDialog1.AllowFullOpen = True
                If ColorDialog1.ShowDialog = DialogResult.OK Then
                    c2 = ColorDialog1.Color
                    u = True
                Else
                    GoTo gehju2
                End If
            Else
                c2 = Farw(x + 6 * y) 'Farbe wählen
                u = True
            End If
            If u = True Then 'wenn Farbe veränderbar
                Muster = 0
                If OldPatternGrad > 0 Then 'alte Parameter löschen
                    If OldPatternGrad > 100 Then
                        Gradient = OldPatternGrad - 100
                    Else
                        Palette = OldPatternGrad - 10
                    End If
                    OldPatternGrad = 0
                End If
                If Palette = 0 And Gradient = 0 Then
                    Palette = 19
                End If
                CanColPal.BackgroundImage = MakeColorPalette(c2)
                SetPalette()
            End If
        End If
gehju2:
    End Sub

    ''' <summary>
    ''' Redraws every selection grid and the preview from c1, c2, Palette, Gradient and Muster. A
    ''' selection is marked by an extra pen frame in Farw(10) plus an outer blue frame around its
    ''' cell.
    ''' </summary>
    Sub SetPalette()
        'Subroutine zum Auswählen des Musters
        Dim i As Integer
        Dim j As Integer
        Dim ph As Point
        Dim ZCan As New PictureBox 'Temporäre Picturebox
        Dim BCan As New PictureBox 'Temporäre Picturebox
        ' Pattern grid of 10 columns by 4 rows on a 22 px pitch, which matches the hit test in
        ' CanPal_MouseDown.
        Dim ZBMP As New Bitmap(224, 92) 'Temporäre Bitmap
        Dim ZG As Graphics 'Grafikumgebung setzen
        ZCan.Image = ZBMP
        ZG = Graphics.FromImage(ZBMP)
        ZG.Clear(Farw(4))
        ZG.DrawRectangle(Pens.Black, New Rectangle(0, 0, ZBMP.Width, ZBMP.Height))

        For j = 0 To 3 'Vordergrundpalette
            For i = 0 To 9
                ZG.DrawRectangle(Pens.Black, New Rectangle(4 + i * 22, 4 + j * 22, 18, 18)) 'Rahmen
                ' MakeColorMuster takes a 0-based index, while Palette is 1-based. Palette 19
                ' therefore lights up the cell with i = 8 and j = 1.
                Using cellBrush As New TextureBrush(MakeColorMuster(i + 10 * j, c1, c2))
                    ZG.FillRectangle(cellBrush, New Rectangle(5 + i * 22, 5 + j * 22, 17, 17))
                End Using
                If Palette = (i + 10 * j + 1) Then 'Als geklickt kennzeichnen
                    Using selPen As New Pen(Farw(10))
                        ZG.DrawRectangle(selPen, New Rectangle(3 + i * 22, 3 + j * 22, 20, 20))
                    End Using
                    ZG.DrawRectangle(Pens.Blue, New Rectangle(2 + i * 22, 2 + j * 22, 22, 22)) 'Rahmen
                End If
            Next i
        Next j
        CanPal.BackgroundImage = ZBMP

        ZG.Dispose()
        ' A new bitmap is created here because the previous one is now owned by CanPal as its
        ' background image.
        ZBMP = New Bitmap(224, 92) 'Gradientenpalette
        ZCan.Image = ZBMP
        ZG = Graphics.FromImage(ZBMP)
        ZG.Clear(Farw(4))
        ZG.DrawRectangle(Pens.Black, New Rectangle(0, 0, ZBMP.Width, ZBMP.Height))

        ' Gradient grid of 7 by 3 cells on a 31x29 pitch. GradPath gets the 0-based index j*7 + i.
        For j = 0 To 2
            For i = 0 To 6
                ZG.DrawRectangle(Pens.Black, New Rectangle(5 + i * 31, 4 + j * 29, 28, 26)) 'Rahmen
                GradPath(ZG, j * 7 + i, c1, c2, New RectangleF(6 + i * 31, 5 + j * 29, 27, 25), 10)
                If Gradient = (i + 7 * j + 1) Then 'Als geklickt kennzeichnen
                    Using selPen As New Pen(Farw(10))
                        ZG.DrawRectangle(selPen, New Rectangle(4 + i * 31, 3 + j * 29, 30, 28))
                    End Using
                    ZG.DrawRectangle(Pens.Blue, New Rectangle(3 + i * 31, 2 + j * 29, 32, 30)) 'Rahmen
                End If

            Next i
        Next j
        CanGrad.BackgroundImage = ZBMP

        ZG.Dispose()
        ' Picture-pattern grid of 6 by 4 cells on a 36x30 pitch. A 29x26 region of each
        ' MusterImage is scaled into a 32x26 cell.
        ZBMP = New Bitmap(224, 125) 'Musterpalette
        ZCan.Image = ZBMP
        ZG = Graphics.FromImage(ZBMP)
        ZG.Clear(Farw(4))
        ZG.DrawRectangle(Pens.Black, New Rectangle(0, 0, ZBMP.Width, ZBMP.Height))
        For j = 0 To 3
            For i = 0 To 5
                ZG.DrawImage(MusterImage(i + 6 * j), New Rectangle(6 + i * 36, 4 + j * 30, 32, 26), New Rectangle(0, 0, 29, 26), GraphicsUnit.Pixel)
                ZG.DrawRectangle(Pens.Black, New Rectangle(6 + i * 36, 4 + j * 30, 32, 26)) 'Rahmen
                If Muster = (i + 6 * j + 1) Then 'Als geklickt kennzeichnen
                    Using selPen As New Pen(Farw(10))
                        ZG.DrawRectangle(selPen, New Rectangle(5 + i * 36, 3 + j * 30, 31, 28))
                    End Using
                    ZG.DrawRectangle(Pens.Blue, New Rectangle(4 + i * 36, 2 + j * 30, 33, 30)) 'Rahmen
                End If

            Next i
        Next j
        SelFillGrad.BackgroundImage = ZBMP

        ZG.Dispose()
        ZBMP = New Bitmap(CanSample.Width, CanSample.Height) 'PatternSample
        ZCan.Image = ZBMP
        ZG = Graphics.FromImage(ZBMP)
        ZG.Clear(Farw(4))
        BckgrdPat = New Bitmap(128, 128)
        BCan.Image = BckgrdPat
        Dim BMPG As Graphics
        BMPG = Graphics.FromImage(BckgrdPat)
        BMPG.Clear(Farw(4))

        ' The palette fill is drawn only when neither a picture pattern nor a gradient is active.
        ' The same brush fills both the preview and BckgrdPat.
        If Muster = 0 And Gradient = 0 Then 'Standart-Palette
            If Palette > 0 Then
                Using sampleBrush As New TextureBrush(MakeColorMuster(Palette - 1, c1, c2))
                    ZG.FillRectangle(sampleBrush, New Rectangle(0, 0, CanSample.Width, CanSample.Height))
                    BMPG.FillRectangle(sampleBrush, New Rectangle(0, 0, BckgrdPat.Width, BckgrdPat.Height))
                End Using
            End If

        End If
        ' FMuster must already be assigned whenever Muster > 0, which SelFillGrad_MouseDown does.
        ' The image is tiled across the preview in steps of its own size, but is drawn only once
        ' into BckgrdPat.
        If Muster > 0 Then 'selbst definiertes Muster
            For j = 0 To CanSample.Width Step FMuster.Width
                For i = 0 To CanSample.Height Step FMuster.Height
                    ZG.DrawImage(FMuster, New Point(j, i))
                Next i
            Next j
            BMPG.DrawImage(FMuster, New Point(0, 0))
        End If
        ' The gradient is painted over whatever fill was already drawn.
        If Gradient > 0 Then 'Gradient
            GradPath(ZG, Gradient - 1, c1, c2, New RectangleF(0, 0, CanSample.Width, CanSample.Height), 10)
            GradPath(BMPG, Gradient - 1, c1, c2, New RectangleF(0, 0, BckgrdPat.Width, BckgrdPat.Height), 10)
        End If
        ' The border is drawn last and inset by one pixel so that it stays inside the bitmap.
        ZG.DrawRectangle(Pens.Black, New Rectangle(0, 0, ZBMP.Width - 1, ZBMP.Height - 1))
        CanSample.BackgroundImage = ZBMP
        ZG.Dispose()
        BMPG.Dispose()
    End Sub

    ''' <summary>
    ''' Cells sit on a 22 px pitch from a 4 px offset. A click at (50,30) gives x = 46\22 = 2 and y
    ''' = 26\22 = 1, so xp = 12 and Palette = 13. Choosing a palette clears the gradient, the
    ''' picture pattern and the saved value.
    ''' </summary>
    Private Sub CanPal_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CanPal.MouseDown
        'Muster auswählen
        Dim x As Integer = (e.X - 4) \ 22
        Dim y As Integer = (e.Y - 4) \ 22
        If x < 10 And y < 4 Then
            Dim xp As Integer = x + y * 10
            If xp >= 0 And xp < 40 Then
                Palette = xp + 1
                OldPatternGrad = 0
                Muster = 0
                Gradient = 0
                CanCol.BackgroundImage = MakeColorPalette(c1) 'Farbpalette aufmachen
                CanColPal.BackgroundImage = MakeColorPalette(c2) 'Farbpalette aufmachen
                SetPalette()
            End If
        End If
    End Sub


    ''' <summary>
    ''' Hit test on a 31x29 pitch with offsets 6 and 4. A click at (70,40) gives x = 64\31 = 2 and y
    ''' = 36\29 = 1, so Gradient = 10.
    ''' </summary>
    Private Sub CanGrad_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CanGrad.MouseDown
        'Muster auswählen

        Dim x As Integer = (e.X - 6) \ 31
        Dim y As Integer = (e.Y - 4) \ 29
        If x < 7 And y < 3 Then
            Gradient = x + y * 7 + 1
            OldPatternGrad = 0
            Muster = 0
            Palette = 0
            CanCol.BackgroundImage = MakeColorPalette(c1) 'Farbpalette aufmachen
            CanColPal.BackgroundImage = MakeColorPalette(c2) 'Farbpalette aufmachen
            SetPalette()
        End If

    End Sub


    ''' <summary>
    ''' Cells sit on a 36x30 pitch from a 4 px offset, and the pattern number is x + 6y + 1. The
    ''' replaced gradient or palette is saved only if nothing is saved yet, so switching between
    ''' several picture patterns keeps the first saved style. SetPalette runs even when the click
    ''' misses the grid.
    ''' </summary>
    Private Sub SelFillGrad_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SelFillGrad.MouseDown
        'Muster auswählen
        Dim x As Integer = (e.X - 4) \ 36
        Dim y As Integer = (e.Y - 4) \ 30
        If x < 6 And y < 4 Then
            Dim mn As Integer = x + y * 6 + 1
            ' FMuster is built as a new 128x128 bitmap filled from the chosen MusterImage, and
            ' SetPalette then tiles it into the preview.
            FMuster = New Bitmap(128, 128)
            FillPicture(FMuster, MusterImage(mn - 1))
            If OldPatternGrad = 0 Then
                If Gradient > 0 Then
                    OldPatternGrad = 100 + Gradient
                Else
                    OldPatternGrad = 10 + Palette
                End If
            End If
            Gradient = 0
            Palette = 0

            Muster = mn
        End If
        SetPalette()
    End Sub

    Private Sub FrmFillInPalette_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub


#End Region

End Class
