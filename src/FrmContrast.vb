''' <summary>
''' Adjusts the contrast and brightness of an image loaded from a file under ItemsPath, and can
''' apply one of six pixel filters, showing the result as a scaled preview. Cmd2_Click reloads the
''' image each time and runs its stages in a fixed order: contrast, then brightness, then filter.
''' Each stage reads the bitmap pTomp and writes pOrigin, and pOrigin is copied back into pTomp
''' before the next stage. CalcNewPict derives the preview size dx, dy that CanPrev_Paint uses to
''' draw pOrigin centred. Button3_Click saves pOrigin back to the same file name, DoUndo replaces
''' pOrigin with an undo bitmap, and the CkBFilter MouseUp handlers keep the filter boxes mutually
''' exclusive.
''' </summary>
Public Class FrmContrast
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Working image. CanPrev_Paint draws it, Button3_Click saves it, and every processing stage
    ''' writes into it. Cmd2_Click disposes and replaces it, so it must hold a live bitmap whenever
    ''' the form paints or Apply runs.
    ''' </summary>
    Public pOrigin As Bitmap
    ''' <summary>
    ''' Set True when Cmd2_Click applies any change and False by DoUndo; no code in this class reads
    ''' it.
    ''' </summary>
    Public CanUndo As Boolean
    ''' <summary>
    ''' Preview width in pixels computed by CalcNewPict; dy below is the matching height, and
    ''' CanPrev_Paint draws pOrigin into a dx by dy rectangle.
    ''' </summary>
    Public dx As Integer
    Public dy As Integer

    Public Sub New()
        MyBase.New()

        'Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

    End Sub

Private Sub FrmContrast_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    ' Centres the dialog on the primary screen; the integer division keeps the coordinates whole.
    Me.Left = (Screen.PrimaryScreen.Bounds.Width - Me.Width) \ 2
    Me.Top = (Screen.PrimaryScreen.Bounds.Height - Me.Height) \ 2
End Sub

''' <summary>
''' Writes pOrigin as a bitmap under the same base name that Cmd2_Click loads from, and switches the
''' stored suffix to .bmp so the next load reads this file. pOrigin is disposed afterwards, so it
''' has to be given a new bitmap before the form paints again.
''' </summary>
Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

    pOrigin.Save(ItemsPath & "PMB" & LTrim(Str$(100 * (SelPage - 1) + ObjPtr)) & ".bmp", System.Drawing.Imaging.ImageFormat.Bmp)
    Suffix(SelPage - 1, ObjPtr) = ".bmp"
    pOrigin.Dispose()
    Me.Hide()

End Sub

''' <summary>
''' Applies the selected adjustments. The source is always reloaded from disk, so each click starts
''' from the last saved image rather than from the current preview. A stage runs only when its text
''' value is non-zero or a filter box is checked.
''' </summary>
Private Sub Cmd2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmd2.Click

    Dim G, B, BR As Integer
    Dim TempC As Color
    Dim R1, G1, B1 As Integer
    Dim GRx, Rx, Ry As Integer
    Dim BSize1 As Integer
    Dim g1c, g2c, g3c, g4c, g5c, g6c, g7c, g8c, gcc As Color
    Dim r1c, r2c, r3c, r4c, r5c, r6c, r7c, r8c As Color
    Dim VA, VB, VC, VD, VT, VE, VF, VG As Color
    Dim lower, upper, rightC, leftC, off As Color
    Dim pp As Graphics
    Dim mks As Integer
    Dim SprayRange As Integer
    Dim mask(765) As Integer
    Dim pContrast, pBright As Single
    Dim pBitmap As Bitmap
    Dim nnn As Integer
    Dim Graph_x, Graph_y As Integer
    Dim Avgy1, Avgy2, Avgy3, Avgy4 As Integer
    Dim DeltaY1, DeltaY2, DeltaY3, DeltaY4 As Integer
    Dim minimo As Integer
    Dim Inc As Integer
    Dim Gr6 As Integer
    Dim Gr As Integer
    Dim SelFilter As Integer
    Dim pTomp As Bitmap

    ' The bar spans every row pass that will run: two for contrast (mean, then remap), one for
    ' brightness and one for a filter. Example: contrast plus a filter on a 300-row image gives
    ' 600 + 300 = 900. Inc later offsets each stage's rows into this range.
    pBar.Maximum = 1
    ' Val reads the leading number of the text, so an empty or non-numeric box counts as 0 and
    ' that stage is skipped.
    If Val(TxtContrast.Text) <> 0 Then
        pBar.Maximum = (pOrigin.Height * 2)
    End If

    If Val(TxtBright.Text) <> 0 Then
        pBar.Maximum = pBar.Maximum + pOrigin.Height
    End If


    ' If several boxes are checked, the last matching line wins, so the highest-numbered filter is
    ' used; SelFilter stays 0 when none is checked.
    If CkBFilter0.Checked Then SelFilter = 1
    If CkBFilter1.Checked Then SelFilter = 2
    If CkBFilter2.Checked Then SelFilter = 3
    If CkBFilter3.Checked Then SelFilter = 4
    If CkBFilter4.Checked Then SelFilter = 5
    If CkBFilter5.Checked Then SelFilter = 6

    If SelFilter > 0 Then
        pBar.Maximum = pBar.Maximum + pOrigin.Height
    End If
    ' When contrast and brightness are both zero and no filter is checked, nothing is loaded or
    ' changed.
    If Val(TxtContrast.Text) <> 0 Or Val(TxtBright.Text) <> 0 Or SelFilter <> 0 Then
        CanUndo = True
        PubUndo.Enabled = True
        ' The name combines ItemsPath, the number 100 * (SelPage - 1) + ObjPtr and the stored
        ' suffix, matching the name that Button3_Click saves to.
        pBitmap = Image.FromFile(ItemsPath & "PMB" & LTrim(Str$(100 * (SelPage - 1) + ObjPtr)) & Suffix(SelPage - 1, ObjPtr))

        ' Drawing the loaded image into a new bitmap lets the loaded one be disposed at once. This
        ' releases the file that Image.FromFile keeps open, so Button3_Click can later overwrite
        ' it. pTomp is the read-only source for the first stage.
        pTomp = New Bitmap(pBitmap.Width, pBitmap.Height)
        pp = Graphics.FromImage(pTomp)
        pp.DrawImage(pBitmap, New PointF(0, 0))
        pBitmap.Dispose()
        pp.Dispose()

        ' pOrigin becomes a blank bitmap of the same size, which the first stage writes into.
        pOrigin.Dispose()
        pOrigin = New Bitmap(pTomp.Width, pTomp.Height)
        pBar.Visible = True
        Inc = 0

        'contrasto
        If Val(TxtContrast.Text) <> 0 Then
            ' Indexing by R+G+B (0 to 765) and dividing by 3 gives each pixel's grey level from a
            ' table lookup; mask has 766 slots for this.
            For mks = 0 To 765
                mask(mks) = mks \ 3
            Next

            ' Mean grey level of the interior pixels, skipping the 1-pixel border. Gr6 counts the
            ' pixels summed; an image under 3 pixels wide or high leaves it 0, and the integer
            ' division below then raises DivideByZeroException.
            GRx = 0
            Gr6 = 0
            For Graph_y = 1 To pOrigin.Height - 2
                pBar.Value = Graph_y
                pBar.Refresh()
                For Graph_x = 1 To pOrigin.Width - 2
                    TempC = pTomp.GetPixel(Graph_x, Graph_y)
                    B = TempC.B
                    G = TempC.G
                    BR = TempC.R

                    GRx = GRx + mask(BR + G + B)
                    Gr6 = Gr6 + 1
                Next
            Next
            ' The first pass advanced the bar through rows 1 to Height-2, so the remap pass starts
            ' its progress at Height.
            Inc = pOrigin.Height
            GRx = GRx \ Gr6

            ' Contrast factor: a text value of 50 gives 1.5, and -100 gives 0.
            pContrast = (Val(TxtContrast.Text) + 100) / 100
            ' Stretches each channel value away from the mean grey GRx. Example with GRx = 100 and
            ' factor 1.5: 200 maps to 250 and 20 maps to -20. With factor 0 every value maps to
            ' GRx. Assigning the Single to an Integer rounds it; values outside 0..255 are handled
            ' per pixel below.
            For mks = 0 To 255
                mask(mks) = (mks - GRx) * pContrast + GRx
            Next

            For Graph_y = 0 To pOrigin.Height - 1
                pBar.Value = Inc + Graph_y
                pBar.Refresh()
                For Graph_x = 0 To pOrigin.Width - 1
                    TempC = pTomp.GetPixel(Graph_x, Graph_y)
                    B = mask(TempC.B)
                    G = mask(TempC.G)
                    BR = mask(TempC.R)
                    ' Each out-of-range channel is clamped, and half of its excess is pushed onto
                    ' each of the other two. The loop repeats because that push can move another
                    ' channel out of range. When all three are on the same side, they are clamped
                    ' together. Example: B = -20, G = 40, R = 60 becomes B = 0, G = 30, R = 50.
                    ' The \ operator truncates toward zero, so -21 \ 2 gives -10.
                    Do While B < 0 Or B > 255 Or G < 0 Or G > 255 Or BR < 0 Or BR > 255
                        If B <= 0 And G <= 0 And BR <= 0 Then
                            B = 0
                            G = 0
                            BR = 0
                        End If
                        If B >= 255 And G >= 255 And BR >= 255 Then
                            B = 255
                            G = 255
                            BR = 255
                        End If
                        If B < 0 Then
                            G = G + B \ 2
                            BR = BR + B \ 2
                            B = 0
                        End If
                        If B > 255 Then
                            G = G + (B - 255) \ 2
                            BR = BR + (B - 255) \ 2
                            B = 255
                        End If
                        If G < 0 Then
                            B = B + G \ 2
                            BR = BR + G \ 2
                            G = 0
                        End If
                        If G > 255 Then
                            B = B + (G - 255) \ 2
                            BR = BR + (G - 255) \ 2
                            G = 255
                        End If
                        If BR < 0 Then
                            G = G + BR \ 2
                            B = B + BR \ 2
                            BR = 0
                        End If
                        If BR > 255 Then
                            G = G + (BR - 255) \ 2
                            B = B + (BR - 255) \ 2
                            BR = 255
                        End If
                    Loop
                    ' BR holds the red channel; Color.FromArgb(r, g, b) takes red first and gives
                    ' an opaque pixel.
                    pOrigin.SetPixel(Graph_x, Graph_y, Color.FromArgb(BR, G, B))
                Next
            Next
            ' Contrast used two passes, so the next stage's progress starts at 2 * Height.
            Inc = pOrigin.Height * 2
            ' When another stage follows, the contrast result is copied into a fresh pTomp as its
            ' source, and pOrigin is renewed as the blank destination.
            If Val(TxtBright.Text) <> 0 Or SelFilter <> 0 Then
                pTomp.Dispose()
                pTomp = New Bitmap(pOrigin.Width, pOrigin.Height)
                pp = Graphics.FromImage(pTomp)
                pp.DrawImage(pOrigin, New PointF(0, 0))
                pp.Dispose()

                pOrigin.Dispose()
                pOrigin = New Bitmap(pTomp.Width, pTomp.Height)
            End If
        End If
        'luminosita
        If Val(TxtBright.Text) <> 0 Then
            ' Brightness scales each channel by (text + 100) / 100, with the table clamped to
            ' 0..255. Example: a text value of 50 gives 1.5, so 120 becomes 180 and 200 becomes
            ' 255; -100 turns every pixel black.
            pBright = (Val(TxtBright.Text) + 100) / 100
            For mks = 0 To 255
                mask(mks) = (mks * pBright)
                If mask(mks) > 255 Then mask(mks) = 255
                If mask(mks) < 0 Then mask(mks) = 0
            Next

            For Graph_y = 0 To pOrigin.Height - 1
                pBar.Value = Inc + Graph_y
                pBar.Refresh()
                For Graph_x = 0 To pOrigin.Width - 1
                    TempC = pTomp.GetPixel(Graph_x, Graph_y)
                    B = mask(TempC.B)
                    G = mask(TempC.G)
                    BR = mask(TempC.R)
                    pOrigin.SetPixel(Graph_x, Graph_y, Color.FromArgb(BR, G, B))
                Next
            Next
            ' Advances the progress offset past the brightness rows and, as after contrast, hands
            ' the result to pTomp when a filter follows.
            Inc = Inc + pOrigin.Height
            If SelFilter <> 0 Then
                pTomp.Dispose()
                pTomp = New Bitmap(pOrigin.Width, pOrigin.Height)
                pp = Graphics.FromImage(pTomp)
                pp.DrawImage(pOrigin, New PointF(0, 0))
                pp.Dispose()

                pOrigin.Dispose()
                pOrigin = New Bitmap(pTomp.Width, pTomp.Height)
            End If
        End If


        'Smoth
        If SelFilter = 1 Then
            pp = Graphics.FromImage(pOrigin)
            pp.DrawImage(pTomp, 0, 0)
            pp.Dispose()

            B1 = 255 : R1 = 255 : G1 = 255
            ' The smooth, sharpen, emboss and spray loops write only interior pixels. The outer
            ' 1-pixel frame of pOrigin keeps the copy of pTomp drawn before the loop.
            For Graph_y = 1 To pOrigin.Height - 2
                pBar.Value = Inc + Graph_y
                pBar.Refresh()
                For Graph_x = 1 To pOrigin.Width - 2
                    off = pTomp.GetPixel(Graph_x, Graph_y)
                    leftC = pTomp.GetPixel(Graph_x - 1, Graph_y)
                    upper = pTomp.GetPixel(Graph_x, Graph_y - 1)
                    lower = pTomp.GetPixel(Graph_x, Graph_y + 1)
                    rightC = pTomp.GetPixel(Graph_x + 1, Graph_y)
                    ' Smooth averages each pixel with its four edge neighbours. Converting the
                    ' first operand with CInt makes the whole sum Integer, so five values up to
                    ' 255 add without Byte overflow. Example: 100, 110, 90, 100 and 105 sum to
                    ' 505, and 505 \ 5 gives 101.
                    B = CInt(off.B) + leftC.B + upper.B + lower.B + rightC.B
                    G = CInt(off.G) + leftC.G + upper.G + lower.G + rightC.G
                    BR = CInt(off.R) + leftC.R + upper.R + lower.R + rightC.R

                    B = Math.Min(Math.Max(B \ 5, 0), 255)
                    G = Math.Min(Math.Max(G \ 5, 0), 255)
                    BR = Math.Min(Math.Max(BR \ 5, 0), 255)

                    pOrigin.SetPixel(Graph_x, Graph_y, Color.FromArgb(BR, G, B))
                Next
            Next

        End If
        'Sharp
        If SelFilter = 2 Then

            pp = Graphics.FromImage(pOrigin)
            pp.DrawImage(pTomp, 0, 0)
            pp.Dispose()
            ' Sharpen computes (24 * centre - 2 * sum of the eight neighbours) / 8, that is 3 *
            ' centre - sum / 4. The weights total 24 - 16 = 8, so a flat area is unchanged: all
            ' 100 gives (2400 - 1600) / 8 = 100, while a centre of 120 among 100s gives 160.
            Gr = 24 ' Center weight
            BSize1 = 8
            For Graph_y = 1 To pOrigin.Height - 2
                pBar.Value = Inc + Graph_y
                pBar.Refresh()
                For Graph_x = 1 To pOrigin.Width - 2
                    g2c = pTomp.GetPixel(Graph_x, Graph_y - 1)
                    g4c = pTomp.GetPixel(Graph_x - 1, Graph_y)
                    g3c = pTomp.GetPixel(Graph_x + 1, Graph_y)
                    g5c = pTomp.GetPixel(Graph_x, Graph_y + 1)
                    g6c = pTomp.GetPixel(Graph_x + 1, Graph_y + 1)
                    g1c = pTomp.GetPixel(Graph_x - 1, Graph_y + 1)
                    g8c = pTomp.GetPixel(Graph_x + 1, Graph_y - 1)
                    g7c = pTomp.GetPixel(Graph_x - 1, Graph_y - 1)
                    gcc = pTomp.GetPixel(Graph_x, Graph_y)
                    B = CInt(g2c.B) + g4c.B + g3c.B + g5c.B + g6c.B + g1c.B + g8c.B + g7c.B ' Adjacent pixels
                    ' The / operator gives a Double, which CInt rounds; the results are then
                    ' clamped to 0..255.
                    B = CInt((Gr * gcc.B - 2 * B) / BSize1)
                    G = CInt(g2c.G) + g4c.G + g3c.G + g5c.G + g6c.G + g1c.G + g8c.G + g7c.G
                    G = CInt((Gr * gcc.G - 2 * G) / BSize1)
                    BR = CInt(g2c.R) + g4c.R + g3c.R + g5c.R + g6c.R + g1c.R + g8c.R + g7c.R
                    BR = CInt((Gr * gcc.R - 2 * BR) / BSize1)
                    B = Math.Min(Math.Max(B, 0), 255)
                    G = Math.Min(Math.Max(G, 0), 255)
                    BR = Math.Min(Math.Max(BR, 0), 255)
                    pOrigin.SetPixel(Graph_x, Graph_y, Color.FromArgb(BR, G, B))
                Next
            Next
        End If

        'Bianco Nero
        If SelFilter = 3 Then
            ' Grey-scale sets all three channels to the mean of R, G and B, so (30, 60, 90)
            ' becomes (60, 60, 60). It writes every pixel, so unlike the neighbourhood filters it
            ' needs no prior copy of pTomp into pOrigin.
            For mks = 0 To 765
                mask(mks) = mks \ 3
            Next
            For Graph_y = 0 To pOrigin.Height - 1
                pBar.Value = Inc + Graph_y
                pBar.Refresh()
                For Graph_x = 0 To pOrigin.Width - 1
                    TempC = pTomp.GetPixel(Graph_x, Graph_y)
                    nnn = mask(CInt(TempC.B) + TempC.G + TempC.R)
                    pOrigin.SetPixel(Graph_x, Graph_y, Color.FromArgb(nnn, nnn, nnn))
                Next
            Next
        End If
        'Emboss
        If SelFilter = 4 Then
            pp = Graphics.FromImage(pOrigin)
            pp.DrawImage(pTomp, 0, 0)
            pp.Dispose()

            For Graph_y = 1 To pOrigin.Height - 2
                pBar.Value = Inc + Graph_y
                pBar.Refresh()
                For Graph_x = 1 To pOrigin.Width - 2
                    g8c = pTomp.GetPixel(Graph_x - 1, Graph_y - 1)
                    g7c = pTomp.GetPixel(Graph_x - 1, Graph_y)
                    g2c = pTomp.GetPixel(Graph_x, Graph_y - 1)
                    g1c = pTomp.GetPixel(Graph_x, Graph_y + 1)
                    g3c = pTomp.GetPixel(Graph_x + 1, Graph_y)
                    g6c = pTomp.GetPixel(Graph_x + 1, Graph_y + 1)
                    gcc = pTomp.GetPixel(Graph_x, Graph_y)
                    ' Emboss gives the upper-left neighbour a weight of 2, left and upper 1, lower
                    ' and right -1, and lower-right -2. The weights sum to 0, so a flat area gives
                    ' centre / 2 + 50: flat 100 stays 100, flat 200 becomes 150 and flat 0 becomes
                    ' 50. Differences along the upper-left to lower-right diagonal raise or lower
                    ' that value.
                    B = 2 * g8c.B + g7c.B + g2c.B - g1c.B - g3c.B - 2 * g6c.B
                    B = CInt((gcc.B + B) / 2 + 50)
                    G = 2 * g8c.G + g7c.G + g2c.G - g1c.G - g3c.G - 2 * g6c.G
                    G = CInt((gcc.G + G) / 2 + 50)
                    BR = 2 * g8c.R + g7c.R + g2c.R - g1c.R - g3c.R - 2 * g6c.R
                    BR = CInt((gcc.R + BR) / 2 + 50)
                    B = Math.Min(Math.Max(B, 0), 255)
                    G = Math.Min(Math.Max(G, 0), 255)
                    BR = Math.Min(Math.Max(BR, 0), 255)
                    pOrigin.SetPixel(Graph_x, Graph_y, Color.FromArgb(BR, G, B))
                Next
            Next
        End If
        'Spray
        If SelFilter = 5 Then

            pp = Graphics.FromImage(pOrigin)
            pp.DrawImage(pTomp, 0, 0)
            pp.Dispose()
            SprayRange = 3
            For Graph_y = 1 To pOrigin.Height - 2
                pBar.Value = Inc + Graph_y
                pBar.Refresh()
                For Graph_x = 1 To pOrigin.Width - 2
                    ' Spray copies a pixel from a random offset. Rnd lies in [0, 1), so Rnd * 6 -
                    ' 3 lies in [-3, 3), and CInt rounds it to -3..3 on each axis. An offset that
                    ' would land before column or row 1, or past the last column or row, is reset
                    ' to 0, which keeps the centre position on that axis.
                    Rx = CInt(Rnd() * 6 - SprayRange)
                    Ry = CInt(Rnd() * 6 - SprayRange)
                    If Graph_x + Rx < 1 Then Rx = 0
                    If Graph_x + Rx > pOrigin.Width - 1 Then Rx = 0
                    If Graph_y + Ry < 1 Then Ry = 0
                    If Graph_y + Ry > pOrigin.Height - 1 Then Ry = 0
                    gcc = pTomp.GetPixel(Graph_x + Rx, Graph_y + Ry)
                    pOrigin.SetPixel(Graph_x, Graph_y, gcc)
                Next
            Next
        End If

        'Soften
        If SelFilter = 6 Then

            pp = Graphics.FromImage(pOrigin)
            pp.DrawImage(pTomp, 0, 0)
            pp.Dispose()

            ' Soften needs two pixels on each side, so a 2-pixel frame of pOrigin keeps the copy of pTomp.
            For Graph_y = 2 To pOrigin.Height - 3
                ' Progress continues from Inc, which already counts the earlier stages' rows.
                pBar.Value = Inc + Graph_y
                pBar.Refresh()
                For Graph_x = 2 To pOrigin.Width - 3
                    ' Soften examines four 3x3 blocks, each with the current pixel at one corner:
                    ' upper-left (g1c to g8c with gcc), upper-right (r1c to r6c, sharing g3c and
                    ' g6c), lower-left (r7c, r8c, VA to VC and VG, sharing g7c and g8c) and
                    ' lower-right (VD, VT, VE and VF, sharing VA, VG, r5c and r6c).
                    g1c = pTomp.GetPixel(Graph_x - 2, Graph_y - 2)
                    g2c = pTomp.GetPixel(Graph_x - 1, Graph_y - 2)
                    g3c = pTomp.GetPixel(Graph_x, Graph_y - 2)
                    g4c = pTomp.GetPixel(Graph_x - 2, Graph_y - 1)
                    g5c = pTomp.GetPixel(Graph_x - 1, Graph_y - 1)
                    g6c = pTomp.GetPixel(Graph_x, Graph_y - 1)
                    g7c = pTomp.GetPixel(Graph_x - 2, Graph_y)
                    g8c = pTomp.GetPixel(Graph_x - 1, Graph_y)
                    gcc = pTomp.GetPixel(Graph_x, Graph_y)
                    r1c = pTomp.GetPixel(Graph_x + 2, Graph_y - 2)
                    r2c = pTomp.GetPixel(Graph_x + 1, Graph_y - 2)
                    r3c = pTomp.GetPixel(Graph_x + 2, Graph_y - 1)
                    r4c = pTomp.GetPixel(Graph_x + 1, Graph_y - 1)
                    r5c = pTomp.GetPixel(Graph_x + 2, Graph_y)
                    r6c = pTomp.GetPixel(Graph_x + 1, Graph_y)
                    r7c = pTomp.GetPixel(Graph_x - 2, Graph_y + 2)
                    r8c = pTomp.GetPixel(Graph_x - 1, Graph_y + 2)
                    VA = pTomp.GetPixel(Graph_x, Graph_y + 2)
                    VB = pTomp.GetPixel(Graph_x - 2, Graph_y + 1)
                    VC = pTomp.GetPixel(Graph_x - 1, Graph_y + 1)
                    VD = pTomp.GetPixel(Graph_x + 2, Graph_y + 2)
                    VT = pTomp.GetPixel(Graph_x + 1, Graph_y + 2)
                    VE = pTomp.GetPixel(Graph_x + 2, Graph_y + 1)
                    VF = pTomp.GetPixel(Graph_x + 1, Graph_y + 1)
                    VG = pTomp.GetPixel(Graph_x, Graph_y + 1)

                    ' For each block, Avgy is the channel mean and DeltaY is the sum of absolute
                    ' differences from that mean, which measures how uneven the block is. Each
                    ' channel goes through this on its own (repeated below for G and R), so B, G
                    ' and R may come from different blocks.
                    Avgy1 = CInt(g1c.B) + g2c.B + g3c.B + g4c.B + g5c.B + g6c.B + g7c.B + g8c.B + gcc.B
                    Avgy2 = CInt(r1c.B) + r2c.B + g3c.B + r3c.B + r4c.B + g6c.B + r5c.B + r6c.B + gcc.B
                    Avgy3 = CInt(r7c.B) + r8c.B + VA.B + VB.B + VC.B + VG.B + g7c.B + g8c.B + gcc.B
                    Avgy4 = CInt(VD.B) + VT.B + VA.B + VE.B + VF.B + VG.B + r5c.B + r6c.B + gcc.B

                    Avgy1 = Avgy1 \ 9
                    Avgy2 = Avgy2 \ 9
                    Avgy3 = Avgy3 \ 9
                    Avgy4 = Avgy4 \ 9

                    DeltaY1 = Math.Abs(g1c.B - Avgy1) + Math.Abs(g2c.B - Avgy1) + _
                              Math.Abs(g3c.B - Avgy1) + Math.Abs(g4c.B - Avgy1) + _
                              Math.Abs(g5c.B - Avgy1) + Math.Abs(g6c.B - Avgy1) + _
                              Math.Abs(g7c.B - Avgy1) + Math.Abs(g8c.B - Avgy1) + _
                              Math.Abs(gcc.B - Avgy1)

                    DeltaY2 = Math.Abs(r1c.B - Avgy2) + Math.Abs(r2c.B - Avgy2) + _
                              Math.Abs(g3c.B - Avgy2) + Math.Abs(r3c.B - Avgy2) + _
                              Math.Abs(r4c.B - Avgy2) + Math.Abs(g6c.B - Avgy2) + _
                              Math.Abs(r5c.B - Avgy2) + Math.Abs(r6c.B - Avgy2) + _
                              Math.Abs(gcc.B - Avgy2)

                    DeltaY3 = Math.Abs(r7c.B - Avgy3) + Math.Abs(r8c.B - Avgy3) + _
                              Math.Abs(VA.B - Avgy3) + Math.Abs(VB.B - Avgy3) + _
                              Math.Abs(VC.B - Avgy3) + Math.Abs(VG.B - Avgy3) + _
                              Math.Abs(g7c.B - Avgy3) + Math.Abs(g8c.B - Avgy3) + _
                              Math.Abs(gcc.B - Avgy3)

                    DeltaY4 = Math.Abs(VD.B - Avgy4) + Math.Abs(VT.B - Avgy4) + _
                              Math.Abs(VA.B - Avgy4) + Math.Abs(VE.B - Avgy4) + _
                              Math.Abs(VF.B - Avgy4) + Math.Abs(VG.B - Avgy4) + _
                              Math.Abs(r5c.B - Avgy4) + Math.Abs(r6c.B - Avgy4) + _
                              Math.Abs(gcc.B - Avgy4)

                    ' The output is the mean of the most uniform block. 99999 exceeds the largest
                    ' possible sum, 9 * 255 = 2295, so block 1 is always taken first, and the
                    ' strict < keeps the earlier block on ties. Example: deltas of 40, 12, 12 and
                    ' 90 select block 2.
                    minimo = 99999
                    If (DeltaY1 < minimo) Then minimo = DeltaY1 : B = Avgy1
                    If (DeltaY2 < minimo) Then minimo = DeltaY2 : B = Avgy2
                    If (DeltaY3 < minimo) Then minimo = DeltaY3 : B = Avgy3
                    If (DeltaY4 < minimo) Then minimo = DeltaY4 : B = Avgy4

                    Avgy1 = CInt(g1c.G) + g2c.G + g3c.G + g4c.G + g5c.G + g6c.G + g7c.G + g8c.G + gcc.G
                    Avgy2 = CInt(r1c.G) + r2c.G + g3c.G + r3c.G + r4c.G + g6c.G + r5c.G + r6c.G + gcc.G
                    Avgy3 = CInt(r7c.G) + r8c.G + VA.G + VB.G + VC.G + VG.G + g7c.G + g8c.G + gcc.G
                    Avgy4 = CInt(VD.G) + VT.G + VA.G + VE.G + VF.G + VG.G + r5c.G + r6c.G + gcc.G

                    Avgy1 = Avgy1 \ 9
                    Avgy2 = Avgy2 \ 9
                    Avgy3 = Avgy3 \ 9
                    Avgy4 = Avgy4 \ 9

                    DeltaY1 = Math.Abs(g1c.G - Avgy1) + Math.Abs(g2c.G - Avgy1) + _
                              Math.Abs(g3c.G - Avgy1) + Math.Abs(g4c.G - Avgy1) + _
                              Math.Abs(g5c.G - Avgy1) + Math.Abs(g6c.G - Avgy1) + _
                              Math.Abs(g7c.G - Avgy1) + Math.Abs(g8c.G - Avgy1) + _
                              Math.Abs(gcc.G - Avgy1)

                    DeltaY2 = Math.Abs(r1c.G - Avgy2) + Math.Abs(r2c.G - Avgy2) + _
                              Math.Abs(g3c.G - Avgy2) + Math.Abs(r3c.G - Avgy2) + _
                              Math.Abs(r4c.G - Avgy2) + Math.Abs(g6c.G - Avgy2) + _
                              Math.Abs(r5c.G - Avgy2) + Math.Abs(r6c.G - Avgy2) + _
                              Math.Abs(gcc.G - Avgy2)

                    DeltaY3 = Math.Abs(r7c.G - Avgy3) + Math.Abs(r8c.G - Avgy3) + _
                              Math.Abs(VA.G - Avgy3) + Math.Abs(VB.G - Avgy3) + _
                              Math.Abs(VC.G - Avgy3) + Math.Abs(VG.G - Avgy3) + _
                              Math.Abs(g7c.G - Avgy3) + Math.Abs(g8c.G - Avgy3) + _
                              Math.Abs(gcc.G - Avgy3)

                    DeltaY4 = Math.Abs(VD.G - Avgy4) + Math.Abs(VT.G - Avgy4) + _
                              Math.Abs(VA.G - Avgy4) + Math.Abs(VE.G - Avgy4) + _
                              Math.Abs(VF.G - Avgy4) + Math.Abs(VG.G - Avgy4) + _
                              Math.Abs(r5c.G - Avgy4) + Math.Abs(r6c.G - Avgy4) + _
                              Math.Abs(gcc.G - Avgy4)

                    minimo = 99999
                    If (DeltaY1 < minimo) Then minimo = DeltaY1 : G = Avgy1
                    If (DeltaY2 < minimo) Then minimo = DeltaY2 : G = Avgy2
                    If (DeltaY3 < minimo) Then minimo = DeltaY3 : G = Avgy3
                    If (DeltaY4 < minimo) Then minimo = DeltaY4 : G = Avgy4

                    Avgy1 = CInt(g1c.R) + g2c.R + g3c.R + g4c.R + g5c.R + g6c.R + g7c.R + g8c.R + gcc.R
                    Avgy2 = CInt(r1c.R) + r2c.R + g3c.R + r3c.R + r4c.R + g6c.R + r5c.R + r6c.R + gcc.R
                    Avgy3 = CInt(r7c.R) + r8c.R + VA.R + VB.R + VC.R + VG.R + g7c.R + g8c.R + gcc.R
                    Avgy4 = CInt(VD.R) + VT.R + VA.R + VE.R + VF.R + VG.R + r5c.R + r6c.R + gcc.R

                    Avgy1 = Avgy1 \ 9
                    Avgy2 = Avgy2 \ 9
                    Avgy3 = Avgy3 \ 9
                    Avgy4 = Avgy4 \ 9

                    DeltaY1 = Math.Abs(g1c.R - Avgy1) + Math.Abs(g2c.R - Avgy1) + _
                              Math.Abs(g3c.R - Avgy1) + Math.Abs(g4c.R - Avgy1) + _
                              Math.Abs(g5c.R - Avgy1) + Math.Abs(g6c.R - Avgy1) + _
                              Math.Abs(g7c.R - Avgy1) + Math.Abs(g8c.R - Avgy1) + _
                              Math.Abs(gcc.R - Avgy1)

                    DeltaY2 = Math.Abs(r1c.R - Avgy2) + Math.Abs(r2c.R - Avgy2) + _
                              Math.Abs(g3c.R - Avgy2) + Math.Abs(r3c.R - Avgy2) + _
                              Math.Abs(r4c.R - Avgy2) + Math.Abs(g6c.R - Avgy2) + _
                              Math.Abs(r5c.R - Avgy2) + Math.Abs(r6c.R - Avgy2) + _
                              Math.Abs(gcc.R - Avgy2)

                    DeltaY3 = Math.Abs(r7c.R - Avgy3) + Math.Abs(r8c.R - Avgy3) + _
                              Math.Abs(VA.R - Avgy3) + Math.Abs(VB.R - Avgy3) + _
                              Math.Abs(VC.R - Avgy3) + Math.Abs(VG.R - Avgy3) + _
                              Math.Abs(g7c.R - Avgy3) + Math.Abs(g8c.R - Avgy3) + _
                              Math.Abs(gcc.R - Avgy3)

                    DeltaY4 = Math.Abs(VD.R - Avgy4) + Math.Abs(VT.R - Avgy4) + _
                              Math.Abs(VA.R - Avgy4) + Math.Abs(VE.R - Avgy4) + _
                              Math.Abs(VF.R - Avgy4) + Math.Abs(VG.R - Avgy4) + _
                              Math.Abs(r5c.R - Avgy4) + Math.Abs(r6c.R - Avgy4) + _
                              Math.Abs(gcc.R - Avgy4)


                    minimo = 99999
                    If (DeltaY1 < minimo) Then minimo = DeltaY1 : BR = Avgy1
                    If (DeltaY2 < minimo) Then minimo = DeltaY2 : BR = Avgy2
                    If (DeltaY3 < minimo) Then minimo = DeltaY3 : BR = Avgy3
                    If (DeltaY4 < minimo) Then minimo = DeltaY4 : BR = Avgy4

                    ' Each block mean is a sum of nine bytes divided by 9, so it already lies
                    ' within 0..255.
                    B = Math.Min(Math.Max(B, 0), 255)
                    G = Math.Min(Math.Max(G, 0), 255)
                    BR = Math.Min(Math.Max(BR, 0), 255)
                    pOrigin.SetPixel(Graph_x, Graph_y, Color.FromArgb(BR, G, B))

                Next
            Next
        End If
        ' Only the working copy pTomp is released; pOrigin keeps the result for the preview and
        ' for Button3_Click to save.
        pTomp.Dispose()
        CalcNewPict()
        pBar.Visible = False
        DlgContrast.Refresh()
    End If

    End Sub

    ''' <summary>
    ''' Fits pOrigin inside CanPrev with 4 pixels of margin, without enlarging it. Each ratio is
    ''' image size over available size, raised to at least 1, and the larger ratio divides both
    ''' sides so the aspect is kept. Example: 800 x 400 in a 204 x 204 box gives ratios of 4 and 2,
    ''' so dx = 200 and dy = 100. A 100 x 50 image gets both ratios set to 1 and is shown at full
    ''' size. The final Refresh makes CanPrev_Paint redraw at the new size.
    ''' </summary>
    Private Sub CalcNewPict()

        Dim StLeft As Single
        Dim StTop As Single

        StLeft = pOrigin.Width / (CanPrev.Width - 4)
        StTop = pOrigin.Height / (CanPrev.Height - 4)

        If StLeft < 1 Then StLeft = 1
        If StTop < 1 Then StTop = 1

        If StLeft > StTop Then
            dx = pOrigin.Width / StLeft
            dy = pOrigin.Height / StLeft
        Else
            dx = pOrigin.Width / StTop
            dy = pOrigin.Height / StTop
        End If

        CanPrev.Refresh()

    End Sub

    ''' <summary>
    ''' Restores pOrigin from UndoBitmap.bmp under ItemsPath. Setting both track bars to 0 also
    ''' resets the contrast and brightness text boxes through their ValueChanged handlers. Only
    ''' pOrigin changes here; the next Cmd2_Click reloads the saved image file, so the restored
    ''' image lasts only if Button3_Click saves it.
    ''' </summary>
    Private Sub DoUndo()
        Dim pUndo As Bitmap
        Dim pp As Graphics
        Dim GRContrast As New System.Drawing.Point

        TrackBar1.Value = 0
        TrackBar2.Value = 0

        pUndo = Bitmap.FromFile(ItemsPath & "UndoBitmap.bmp")
        ' Copying into a new bitmap and then disposing the loaded one releases the undo file.
        pOrigin = New Bitmap(pUndo.Width, pUndo.Height)
        pp = Graphics.FromImage(pOrigin)
        pp.DrawImage(pUndo, GRContrast)
        pUndo.Dispose()

        CalcNewPict()

        CanUndo = False
        PubUndo.Enabled = False

    End Sub

    ''' <summary>
    ''' Recomputes the preview size each time the form becomes active, so dx and dy match whatever
    ''' pOrigin holds at that moment.
    ''' </summary>
    Private Sub FrmContrast_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        CalcNewPict()
    End Sub

    ''' <summary>
    ''' Clears to white, then draws the whole of pOrigin scaled into a dx by dy rectangle centred in
    ''' CanPrev less the 4-pixel margin. With the 800 x 400 example in a 204 x 204 box, the image
    ''' lands at (0, 50). This relies on CalcNewPict having run for the current pOrigin.
    ''' </summary>
    Private Sub CanPrev_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles CanPrev.Paint


        e.Graphics.Clear(Color.White)

        e.Graphics.DrawImage(pOrigin, New Rectangle(CInt((CanPrev.Width - dx - 4) / 2), CInt((CanPrev.Height - dy - 4) / 2), dx, dy), New Rectangle(0, 0, pOrigin.Width, pOrigin.Height), GraphicsUnit.Pixel)

    End Sub

    ''' <summary>
    ''' Mirrors the slider into the text box that Cmd2_Click reads; the Integer is converted to text
    ''' implicitly.
    ''' </summary>
    Private Sub TrackBar2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBar2.ValueChanged
        TxtBright.Text = TrackBar2.Value
    End Sub

    Private Sub TrackBar1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBar1.ValueChanged
        TxtContrast.Text = TrackBar1.Value
    End Sub

    ''' <summary>
    ''' Once this box is checked, the other five are unchecked, so a mouse selection leaves only one
    ''' filter chosen; the five handlers below follow the same pattern for their own box.
    ''' </summary>
    Private Sub CkBFilter5_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CkBFilter5.MouseUp
        If CkBFilter5.Checked Then
            CkBFilter0.Checked = False
            CkBFilter1.Checked = False
            CkBFilter2.Checked = False
            CkBFilter3.Checked = False
            CkBFilter4.Checked = False
        End If
    End Sub

    Private Sub CkBFilter4_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CkBFilter4.MouseUp
        If CkBFilter4.Checked Then
            CkBFilter0.Checked = False
            CkBFilter1.Checked = False
            CkBFilter2.Checked = False
            CkBFilter3.Checked = False
            CkBFilter5.Checked = False
        End If
    End Sub

    Private Sub CkBFilter3_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CkBFilter3.MouseUp
        If CkBFilter3.Checked Then
            CkBFilter0.Checked = False
            CkBFilter1.Checked = False
            CkBFilter2.Checked = False
            CkBFilter4.Checked = False
            CkBFilter5.Checked = False
        End If
    End Sub

    Private Sub CkBFilter2_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CkBFilter2.MouseUp
        If CkBFilter2.Checked Then
            CkBFilter0.Checked = False
            CkBFilter1.Checked = False
            CkBFilter3.Checked = False
            CkBFilter4.Checked = False
            CkBFilter5.Checked = False
        End If
    End Sub

    Private Sub CkBFilter1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CkBFilter1.MouseUp
        If CkBFilter1.Checked Then
            CkBFilter0.Checked = False
            CkBFilter2.Checked = False
            CkBFilter3.Checked = False
            CkBFilter4.Checked = False
            CkBFilter5.Checked = False
        End If
    End Sub

    Private Sub CkBFilter0_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CkBFilter0.MouseUp
        If CkBFilter0.Checked Then
            CkBFilter1.Checked = False
            CkBFilter2.Checked = False
            CkBFilter3.Checked = False
            CkBFilter4.Checked = False
            CkBFilter5.Checked = False
        End If
    End Sub

    Private Sub PubUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PubUndo.Click
        DoUndo()
    End Sub
End Class
