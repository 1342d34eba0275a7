Option Strict Off
Option Explicit On
Imports System.IO
''' <summary>
''' Form that shows a book spread on the Deckel control and turns its pages with stepwise
''' animations. Clicks on Deckel either act on page objects or go to GoLeft and GoRight. Those two
''' methods adjust AnimSeite, save the visible pages, and let DrawNewBackground rebuild and animate
''' the spread. Grid pickers on CanPaper and CanCover change the page texture and the cover tile.
''' WstAnim edits the text, and CanLoad_Click exports the data.
''' </summary>
Public Class FrmAnimation

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Snapshots of the left and right page areas before a turn. Each is cut from LastView at
    ''' offset (8, 8), PabeierWidth by PabeierHeight, or (8 + PabeierWidth, 8) for the right page.
    ''' The turn animations draw them shrinking over the new spread, so they must be captured before
    ''' DrawNewBackground replaces LastView.
    ''' </summary>
    Public AnimLeft As Bitmap
    Public AnimRight As Bitmap
    ''' <summary>
    ''' Full DeckelWidth by DeckelHeight picture of the current spread. DrawNewBackground rebuilds
    ''' it, and it is the final frame of every turn.
    ''' </summary>
    Public LastView As Bitmap
    ''' <summary>
    ''' 64 by 64 tile chosen in CanCover_MouseDown, either a scaled file image or an ImgAnim entry,
    ''' and shown as CanCov's background.
    ''' </summary>
    Public Motiv As Bitmap
    ''' <summary>
    ''' AnimSeite is the spread position: 1 is the first page alone on the right, then 2, 4, 6 and
    ''' so on. It is capped at MaxPage + 2, which means closed past the end. drawbulle selects the
    ''' bubble mode: 0 plays sounds, 1 plays sounds with bubbles, 2 shows every bubble, and a value
    ''' above 2 holds 100 * object index + 100 for a single bubble.
    ''' </summary>
    Public AnimSeite, drawbulle As Integer
    ''' <summary>
    ''' True when the pending animation in DrawNewBackground is a forward (rightward) turn, and
    ''' False for a backward turn.
    ''' </summary>
    Public Anim4Right As Boolean
    ''' <summary>
    ''' Set when a backward move should end on the cover. DrawNewBackground then plays the closing
    ''' animation when AnimSeite is 1.
    ''' </summary>
    Public CloseBookLeft As Boolean

    ''' <summary>
    ''' Draws the cover state straight away, with no animation: the left half is black and Cover is
    ''' on the right half.
    ''' </summary>
    Public Sub ShowClosedLeft()
        CanLaunchTeo.Visible = False
        CanCtxt.Visible = False
        ' AnimBack is drawn first so that Deckel_Paint, which repaints AnimBack, keeps showing the
        ' cover after later repaints.
        With Graphics.FromImage(AnimBack)
            .FillRectangle(New SolidBrush(Color.Black), New Rectangle(0, 0, DeckelWidth / 2, DeckelHeight))
            .DrawImage(Cover, DeckelWidth \ 2, 0)
        End With
        With Deckel.CreateGraphics
            .DrawImage(AnimBack, New Rectangle(0, 0, DeckelWidth, DeckelHeight), New Rectangle(0, 0, AnimBack.Width, AnimBack.Height), GraphicsUnit.Pixel)
        End With
        Deckel.Refresh()
        ' With ClosedLeft set, GoRight's next call takes the cover-opening path, and GetActivePage
        ' returns -1 for any x unless AnimSeite equals MaxPage.
        ClosedLeft = True
    End Sub

    ''' <summary>
    ''' A click anywhere on the form closes the paper and cover pickers.
    ''' </summary>
    Private Sub FrmAnimation_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        CanPaper.Visible = False
        CanCover.Visible = False
    End Sub

    ''' <summary>
    ''' Moves one spread back. From a spread after the first, it saves the current pages and lets
    ''' DrawNewBackground animate the left page turning over. From the first page (AnimSeite 1), it
    ''' closes the book to the cover unless the cover is already showing.
    ''' </summary>
    Private Sub GoLeft()
        CanLaunchTeo.Visible = False
        If AnimSeite > 1 Then
            CloseBookLeft = False
            ' The book is closed past the end: OpenBookRight replays the opening. AnimSeite
            ' MaxPage + 2 becomes MaxPage. LastView from the close already holds the last left
            ' page and its thumbnail, so it matches the MaxPage spread and is not rebuilt here.
            If BookIsClosed Then
                OpenBookRight()
                Anim4Right = False
                AnimLeft = New Bitmap(PabeierWidth, PabeierHeight)
                With Graphics.FromImage(AnimLeft)
                    .DrawImage(LastView, New Rectangle(0, 0, PabeierWidth, PabeierHeight), New Rectangle(8, 8, PabeierWidth, PabeierHeight), GraphicsUnit.Pixel)
                End With
                BookIsClosed = False
                AnimSeite = AnimSeite - 2
            Else
                ' Steps two pages back and clamps to the single first page. For example, 4 becomes
                ' 2, and 2 becomes 0 and then 1.
                AnimSeite = AnimSeite - 2
                If AnimSeite < 2 Then
                    AnimSeite = 1
                End If
                Anim4Right = False
                ' Both old pages are captured before DrawNewBackground overwrites LastView,
                ' because the backward animation shrinks the old left page over the new spread.
                AnimLeft = New Bitmap(PabeierWidth, PabeierHeight)
                With Graphics.FromImage(AnimLeft)
                    .DrawImage(LastView, New Rectangle(0, 0, PabeierWidth, PabeierHeight), New Rectangle(8, 8, PabeierWidth, PabeierHeight), GraphicsUnit.Pixel)
                End With
                AnimRight = New Bitmap(PabeierWidth, PabeierHeight)
                With Graphics.FromImage(AnimRight)
                    .DrawImage(LastView, New Rectangle(0, 0, PabeierWidth, PabeierHeight), New Rectangle(8 + PabeierWidth, 8, PabeierWidth, PabeierHeight), GraphicsUnit.Pixel)
                End With
                DrawNewBackground()
            End If
        Else
            ' At the first page, with the cover not yet showing, clearing Anim4Right and setting
            ' CloseBookLeft sends DrawNewBackground into its cover-closing branch.
            If Not ClosedLeft Then
                If AnimSeite = 1 Or Not CloseBookLeft Then
                    Anim4Right = False
                    CloseBookLeft = True
                    DrawNewBackground()
                    ClosedLeft = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Moves one spread forward. From the cover it opens to AnimSeite 1. Otherwise it advances two
    ''' pages and animates the old right page turning over.
    ''' </summary>
    Private Sub GoRight()
        CanLaunchTeo.Visible = False
        ' Cover showing: the target becomes page 1, and DrawNewBackground's ClosedLeft branch
        ' animates the cover opening onto AnimRight, which is captured there.
        If ClosedLeft Then
            AnimSeite = 1
            Anim4Right = True
            CloseBookLeft = True
            DrawNewBackground()
        Else
            ' Adds two, except from 1, which would give 3 and is forced to 2 so that spreads stay
            ' on even numbers. For example, 1 goes to 2, 2 goes to 4, and 4 goes to 6.
            AnimSeite = AnimSeite + 2
            If AnimSeite = 3 Then
                AnimSeite = 2
            End If
            Anim4Right = True
            AnimRight = New Bitmap(PabeierWidth, PabeierHeight)
            With Graphics.FromImage(AnimRight)
                .DrawImage(LastView, New Rectangle(0, 0, PabeierWidth, PabeierHeight), New Rectangle(8 + PabeierWidth, 8, PabeierWidth, PabeierHeight), GraphicsUnit.Pixel)
            End With
            AnimLeft = New Bitmap(PabeierWidth, PabeierHeight)
            With Graphics.FromImage(AnimLeft)
                .DrawImage(LastView, New Rectangle(0, 0, PabeierWidth, PabeierHeight), New Rectangle(8, 8, PabeierWidth, PabeierHeight), GraphicsUnit.Pixel)
            End With
            ' Clamps repeated clicks at the end to MaxPage + 2. DrawNewBackground then reaches
            ' CloseBookRight, which does nothing once BookIsClosed is set.
            If AnimSeite >= MaxPage + 2 Then
                AnimSeite = MaxPage + 2
            End If
            DrawNewBackground()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds LastView for the current AnimSeite. It draws BackMain, the left and right page
    ''' paper with spine and edge shading, and then the page thumbnails. For AnimSeite from 1 to
    ''' MaxPage it plays the turn, open or close animation picked by Anim4Right, ClosedLeft and
    ''' CloseBookLeft. Every frame is composed into AnimBack and copied onto Deckel.
    ''' </summary>
    Private Sub DrawNewBackground()
        Dim xTemp As New Bitmap(PabeierWidth, PabeierHeight), xTemp2 As New Bitmap(PabeierWidth, PabeierHeight), g As Graphics, tmp, i As Integer
        LastView = New Bitmap(DeckelWidth, DeckelHeight)
        g = Graphics.FromImage(LastView)
        g.DrawImage(BackMain, 0, 0)
        ' There is no left page on the first spread (AnimSeite 1), so the left side stays as
        ' BackMain.
        If AnimSeite > 1 Then
            g = Graphics.FromImage(xTemp)
            g.DrawImage(BackPap, 0, 0)
            ' The right edge of the left page is shaded in bands from dark at the spine (33)
            ' through 84 and 135 to 186, seven pixels inward.
            g.DrawLine(New Pen(Color.FromArgb(33, 33, 33)), xTemp.Width - 1, 0, xTemp.Width - 1, xTemp.Height)
            g.FillRectangle(New SolidBrush(Color.FromArgb(84, 84, 84)), xTemp.Width - 3, 0, 2, xTemp.Height)
            g.FillRectangle(New SolidBrush(Color.FromArgb(135, 135, 135)), xTemp.Width - 5, 0, 2, xTemp.Height)
            g.FillRectangle(New SolidBrush(Color.FromArgb(186, 186, 186)), xTemp.Width - 7, 0, 2, xTemp.Height)
            ' Extra vertical lines near the outer edge suggest a stack of turned pages: one line
            ' after AnimSeite 2, and a second after AnimSeite 4.
            If AnimSeite > 4 Then
                g.DrawLine(New Pen(Color.FromArgb(84, 84, 84)), 4, 0, 4, xTemp.Height)
            End If
            g.DrawLine(New Pen(Color.FromArgb(84, 84, 84)), 1, xTemp.Height - 1, xTemp.Width - 3, xTemp.Height - 1)
            g.DrawLine(New Pen(Color.FromArgb(84, 84, 84)), 1, 0, xTemp.Width - 3, 0)
            If AnimSeite > 2 Then
                g.DrawLine(New Pen(Color.FromArgb(33, 33, 33)), 2, 0, 2, xTemp.Height)
            End If
            g.DrawLine(New Pen(Color.FromArgb(15, 15, 15)), 0, 0, 0, xTemp.Height)
            g = Graphics.FromImage(LastView)
            ' Page paper sits at (8, 8) in LastView. The snapshots of AnimLeft and AnimRight in
            ' GoLeft and GoRight use the same offset.
            g.DrawImage(xTemp, 8, 8)
        End If
        ' A right page exists only while pages remain: at AnimSeite MaxPage or above, the right
        ' side stays as BackMain.
        If AnimSeite > 0 And AnimSeite < MaxPage Then
            g = Graphics.FromImage(xTemp2)
            g.DrawImage(BackPap, 0, 0)
            g.DrawLine(New Pen(Color.FromArgb(84, 84, 84)), 0, 0, 0, xTemp2.Height)
            g.FillRectangle(New SolidBrush(Color.FromArgb(135, 135, 135)), 1, 0, 2, xTemp2.Height)
            g.FillRectangle(New SolidBrush(Color.FromArgb(186, 186, 186)), 3, 0, 2, xTemp2.Height)
            g.DrawLine(New Pen(Color.FromArgb(135, 135, 135)), 3, 0, xTemp2.Width, 0)
            g.DrawLine(New Pen(Color.FromArgb(84, 84, 84)), 1, xTemp2.Height - 1, xTemp2.Width, xTemp2.Height - 1)
            ' The outer edge lines of the right page mirror the left ones. They show while more
            ' than four, or more than two, pages remain to the right of AnimSeite.
            If AnimSeite < MaxPage - 4 Then
                g.DrawLine(New Pen(Color.FromArgb(84, 84, 84)), xTemp2.Width - 5, 0, xTemp2.Width - 5, xTemp2.Height)
            End If
            If AnimSeite < MaxPage - 2 Then
                g.DrawLine(New Pen(Color.FromArgb(33, 33, 33)), xTemp2.Width - 3, 0, xTemp2.Width - 3, xTemp2.Height)
            End If
            g.DrawLine(New Pen(Color.FromArgb(15, 15, 15)), xTemp2.Width - 1, 0, xTemp2.Width - 1, xTemp2.Height)
            g = Graphics.FromImage(LastView)
            g.DrawImage(xTemp2, 8 + xTemp2.Width, 8)
        End If
        ' Picks the thumbnails for ThumB<n>.bmp. With MaxPage = 6: AnimSeite 1 shows ThumB0 on the
        ' right, 2 shows ThumB1 and ThumB2, 4 shows ThumB3 and ThumB4, 6 shows ThumB5 on the left
        ' only, and 8 shows ThumB5 and closes the book.
        If AnimSeite = 1 Then
            xTemp2 = New Bitmap(MaxPrWidth, MaxPrHeight)
            ' The file image is copied into a MaxPrWidth by MaxPrHeight canvas and disposed
            ' straight away, which releases the file that Image.FromFile holds open.
            xTemp = Image.FromFile(ItemsPath & "ThumB" & LTrim(Str(AnimSeite - 1)) & ".bmp")
            g = Graphics.FromImage(xTemp2)
            g.DrawImage(xTemp, 0, 0)
            xTemp.Dispose()
            ' White becomes transparent, so the thumbnail's white background lets the BackPap
            ' texture show through.
            xTemp2.MakeTransparent(Color.White)
            g = Graphics.FromImage(LastView)
            ' 16 is the page offset of 8 plus an 8-pixel inner margin. The right thumbnail is
            ' moved over by one page width.
            g.DrawImage(xTemp2, 16 + PabeierWidth, 16)
        Else
            If AnimSeite = MaxPage Then
                xTemp2 = New Bitmap(MaxPrWidth, MaxPrHeight)
                xTemp = Image.FromFile(ItemsPath & "ThumB" & LTrim(Str(AnimSeite - 1)) & ".bmp")
                g = Graphics.FromImage(xTemp2)
                g.DrawImage(xTemp, 0, 0)
                xTemp.Dispose()
                xTemp2.MakeTransparent(Color.White)
                g = Graphics.FromImage(LastView)
                g.DrawImage(xTemp2, 16, 16)
            Else
                ' Past the end: the last thumbnail goes on the left, and AnimLeft is refreshed
                ' from the new LastView. CloseBookRight redraws AnimLeft over BackMain for every
                ' closing frame.
                If AnimSeite >= MaxPage + 2 Then
                    xTemp2 = New Bitmap(MaxPrWidth, MaxPrHeight)
                    xTemp = Image.FromFile(ItemsPath & "ThumB" & LTrim(Str(MaxPage - 1)) & ".bmp")
                    g = Graphics.FromImage(xTemp2)
                    g.DrawImage(xTemp, 0, 0)
                    xTemp.Dispose()
                    xTemp2.MakeTransparent(Color.White)
                    g = Graphics.FromImage(LastView)
                    g.DrawImage(xTemp2, 16, 16)
                    AnimLeft = New Bitmap(PabeierWidth, PabeierHeight)
                    With Graphics.FromImage(AnimLeft)
                        .DrawImage(LastView, New Rectangle(0, 0, PabeierWidth, PabeierHeight), New Rectangle(8, 8, PabeierWidth, PabeierHeight), GraphicsUnit.Pixel)
                    End With
                    CloseBookRight()
                Else
                    xTemp2 = New Bitmap(MaxPrWidth, MaxPrHeight)
                    xTemp = Image.FromFile(ItemsPath & "ThumB" & LTrim(Str(AnimSeite - 1)) & ".bmp")
                    g = Graphics.FromImage(xTemp2)
                    g.DrawImage(xTemp, 0, 0)
                    xTemp.Dispose()
                    xTemp2.MakeTransparent(Color.White)
                    g = Graphics.FromImage(LastView)
                    g.DrawImage(xTemp2, 16, 16)
                    xTemp2 = New Bitmap(MaxPrWidth, MaxPrHeight)
                    xTemp = Image.FromFile(ItemsPath & "ThumB" & LTrim(Str(AnimSeite)) & ".bmp")
                    g = Graphics.FromImage(xTemp2)
                    g.DrawImage(xTemp, 0, 0)
                    xTemp.Dispose()
                    xTemp2.MakeTransparent(Color.White)
                    g = Graphics.FromImage(LastView)
                    g.DrawImage(xTemp2, 16 + PabeierWidth, 16)
                End If
            End If
        End If
        ' Positions beyond MaxPage play no turn here, because CloseBookRight has already animated
        ' the close.
        If AnimSeite > 0 And AnimSeite <= MaxPage Then
            If Anim4Right Then
                ' Opening from the cover, in two phases. First the cover in the right half narrows
                ' toward the right edge (width DeckelWidth \ 2 - i) and reveals the new right
                ' page. Then BackMain's left half widens leftward from the spine.
                If ClosedLeft Then
                    xTemp2 = New Bitmap(DeckelWidth \ 2, DeckelHeight)
                    g = Graphics.FromImage(xTemp2)
                    g.DrawImage(Cover, 0, 0)
                    AnimRight = New Bitmap(PabeierWidth, PabeierHeight)
                    With Graphics.FromImage(AnimRight)
                        .DrawImage(LastView, New Rectangle(0, 0, PabeierWidth, PabeierHeight), New Rectangle(8 + PabeierWidth, 8, PabeierWidth, PabeierHeight), GraphicsUnit.Pixel)
                    End With
                    ' The integer i rises by 50 from 20. For example, a DeckelWidth of 600 gives
                    ' frames at i = 20, 70, 120, 170, 220 and 270, with WaitFor(200) after each
                    ' frame.
                    For i = 20 To DeckelWidth / 2 Step 50
                        g = Graphics.FromImage(AnimBack)
                        g.FillRectangle(New SolidBrush(Color.Black), 0, 0, DeckelWidth \ 2, DeckelHeight)
                        g.DrawImage(xTemp2, New Rectangle(DeckelWidth \ 2, 0, DeckelWidth \ 2, DeckelHeight), New Rectangle(0, 0, DeckelWidth \ 2, DeckelHeight), GraphicsUnit.Pixel)
                        g.DrawImage(AnimRight, New Rectangle(8 + PabeierWidth, 8, PabeierWidth, PabeierHeight), New Rectangle(0, 0, PabeierWidth, PabeierHeight), GraphicsUnit.Pixel)
                        g.DrawImage(xTemp2, New Rectangle(DeckelWidth \ 2, 0, DeckelWidth \ 2 - i, DeckelHeight), New Rectangle(0, 0, DeckelWidth \ 2, DeckelHeight), GraphicsUnit.Pixel)
                        ' Each frame is drawn onto Deckel scaled to its size. The Refresh that
                        ' follows makes Deckel_Paint redraw the same AnimBack, so AnimBack must
                        ' always hold the latest frame.
                        With Deckel.CreateGraphics
                            .DrawImage(AnimBack, New Rectangle(0, 0, Deckel.Width, Deckel.Height), New Rectangle(0, 0, AnimBack.Width, AnimBack.Height), GraphicsUnit.Pixel)
                        End With
                        Deckel.Refresh()
                        WaitFor(200)
                    Next i
                    g = Graphics.FromImage(AnimBack)
                    g.FillRectangle(New SolidBrush(Color.Black), 0, 0, DeckelWidth \ 2, DeckelHeight)
                    g.DrawImage(xTemp2, New Rectangle(DeckelWidth \ 2, 0, DeckelWidth \ 2, DeckelHeight), New Rectangle(0, 0, DeckelWidth \ 2, DeckelHeight), GraphicsUnit.Pixel)
                    g.DrawImage(AnimRight, New Rectangle(8 + PabeierWidth, 8, PabeierWidth, PabeierHeight), New Rectangle(0, 0, PabeierWidth, PabeierHeight), GraphicsUnit.Pixel)

                    With Deckel.CreateGraphics
                        .DrawImage(AnimBack, New Rectangle(0, 0, Deckel.Width, Deckel.Height), New Rectangle(0, 0, AnimBack.Width, AnimBack.Height), GraphicsUnit.Pixel)
                    End With
                    Deckel.Refresh()
                    WaitFor(200)
                    xTemp2 = New Bitmap(DeckelWidth \ 2, DeckelHeight)
                    g = Graphics.FromImage(xTemp2)
                    g.DrawImage(BackMain, New Rectangle(0, 0, DeckelWidth \ 2, DeckelHeight), New Rectangle(0, 0, DeckelWidth \ 2, DeckelHeight), GraphicsUnit.Pixel)
                    For i = 20 To MaxPrWidth Step 50
                        g = Graphics.FromImage(AnimBack)
                        g.FillRectangle(New SolidBrush(Color.Black), 0, 0, DeckelWidth \ 2, DeckelHeight)
                        g.DrawImage(xTemp2, New Rectangle(DeckelWidth \ 2 - i, 0, i, DeckelHeight), New Rectangle(0, 0, DeckelWidth \ 2, DeckelHeight), GraphicsUnit.Pixel)

                        With Deckel.CreateGraphics
                            .DrawImage(AnimBack, New Rectangle(0, 0, Deckel.Width, Deckel.Height), New Rectangle(0, 0, AnimBack.Width, AnimBack.Height), GraphicsUnit.Pixel)
                        End With
                        Deckel.Refresh()
                        WaitFor(200)
                    Next i
                    g = Graphics.FromImage(AnimBack)
                    g.DrawImage(xTemp2, New Rectangle(0, 0, DeckelWidth \ 2, DeckelHeight), New Rectangle(0, 0, DeckelWidth \ 2, DeckelHeight), GraphicsUnit.Pixel)
                    With Deckel.CreateGraphics
                        .DrawImage(AnimBack, New Rectangle(0, 0, Deckel.Width, Deckel.Height), New Rectangle(0, 0, AnimBack.Width, AnimBack.Height), GraphicsUnit.Pixel)
                    End With
                    Deckel.Refresh()
                    ' The cover is no longer showing, so GetActivePage accepts clicks on pages
                    ' again.
                    ClosedLeft = False
                Else
                    For i = 20 To MaxPrWidth Step 50
                        g = Graphics.FromImage(AnimBack)
                        g.DrawImage(LastView, 0, 0)
                        g.DrawImage(AnimLeft, New Rectangle(8, 8, PabeierWidth, PabeierHeight), New Rectangle(0, 0, PabeierWidth, PabeierHeight), GraphicsUnit.Pixel)
                        g.DrawImage(AnimRight, New Rectangle(8 + PabeierWidth, 8, PabeierWidth - i, PabeierHeight), New Rectangle(0, 0, PabeierWidth, PabeierHeight), GraphicsUnit.Pixel)
                        With Deckel.CreateGraphics
                            .DrawImage(AnimBack, New Rectangle(0, 0, Deckel.Width, Deckel.Height), New Rectangle(0, 0, AnimBack.Width, AnimBack.Height), GraphicsUnit.Pixel)
                        End With
                        Deckel.Refresh()
                        WaitFor(200)
                    Next i
                    xTemp2 = New Bitmap(PabeierWidth, PabeierHeight)
                    g = Graphics.FromImage(xTemp2)
                    g.DrawImage(LastView, New Rectangle(0, 0, PabeierWidth, PabeierHeight), New Rectangle(8, 8, PabeierWidth, PabeierHeight), GraphicsUnit.Pixel)

                    For i = 20 To MaxPrWidth Step 50
                        g = Graphics.FromImage(AnimBack)
                        g.DrawImage(LastView, 0, 0)
                        g.DrawImage(AnimLeft, New Rectangle(8, 8, PabeierWidth, PabeierHeight), New Rectangle(0, 0, PabeierWidth, PabeierHeight), GraphicsUnit.Pixel)
                        g.DrawImage(xTemp2, New Rectangle(8 + PabeierWidth - i, 8, i, PabeierHeight), New Rectangle(0, 0, PabeierWidth, PabeierHeight), GraphicsUnit.Pixel)
                        With Deckel.CreateGraphics
                            .DrawImage(AnimBack, New Rectangle(0, 0, Deckel.Width, Deckel.Height), New Rectangle(0, 0, AnimBack.Width, AnimBack.Height), GraphicsUnit.Pixel)
                        End With
                        Deckel.Refresh()
                        WaitFor(200)
                    Next i
                    ' The final frame is the plain LastView, so AnimBack and later repaints match
                    ' the new spread exactly.
                    g = Graphics.FromImage(AnimBack)
                    g.DrawImage(LastView, 0, 0)
                    With Deckel.CreateGraphics
                        .DrawImage(AnimBack, New Rectangle(0, 0, Deckel.Width, Deckel.Height), New Rectangle(0, 0, AnimBack.Width, AnimBack.Height), GraphicsUnit.Pixel)
                    End With
                    Deckel.Refresh()
                End If
            Else
                ' Closing to the cover from page 1. BackMain's right half is drawn into the black
                ' left half and squeezed toward the spine (x = i). Then the Cover widens rightward
                ' from the spine until it fills the right half.
                If AnimSeite = 1 And CloseBookLeft Then
                    g = Graphics.FromImage(AnimBack)
                    g.DrawImage(LastView, 0, 0)
                    xTemp2 = New Bitmap(DeckelWidth \ 2, DeckelHeight)
                    g = Graphics.FromImage(xTemp2)
                    g.DrawImage(BackMain, New Rectangle(0, 0, DeckelWidth \ 2, DeckelHeight), New Rectangle(DeckelWidth \ 2, 0, DeckelWidth \ 2, DeckelHeight), GraphicsUnit.Pixel)

                    For i = 20 To DeckelWidth / 2 Step 50
                        g = Graphics.FromImage(AnimBack)
                        g.FillRectangle(New SolidBrush(Color.Black), 0, 0, DeckelWidth \ 2, DeckelHeight)

                        g.DrawImage(xTemp2, New Rectangle(i, 0, DeckelWidth \ 2 - i, DeckelHeight), New Rectangle(0, 0, DeckelWidth \ 2, DeckelHeight), GraphicsUnit.Pixel)

                        With Deckel.CreateGraphics
                            .DrawImage(AnimBack, New Rectangle(0, 0, Deckel.Width, Deckel.Height), New Rectangle(0, 0, AnimBack.Width, AnimBack.Height), GraphicsUnit.Pixel)
                        End With
                        Deckel.Refresh()
                        WaitFor(200)
                    Next i
                    g = Graphics.FromImage(AnimBack)
                    g.FillRectangle(New SolidBrush(Color.Black), 0, 0, DeckelWidth \ 2, DeckelHeight)
                    With Deckel.CreateGraphics
                        .DrawImage(AnimBack, New Rectangle(0, 0, Deckel.Width, Deckel.Height), New Rectangle(0, 0, AnimBack.Width, AnimBack.Height), GraphicsUnit.Pixel)
                    End With
                    Deckel.Refresh()
                    WaitFor(200)
                    xTemp2 = New Bitmap(DeckelWidth \ 2, DeckelHeight)
                    g = Graphics.FromImage(xTemp2)
                    g.DrawImage(Cover, 0, 0)

                    For i = 20 To MaxPrWidth Step 50
                        g = Graphics.FromImage(AnimBack)
                        g.DrawImage(LastView, 0, 0)
                        g.FillRectangle(New SolidBrush(Color.Black), 0, 0, DeckelWidth \ 2, DeckelHeight)

                        g.DrawImage(xTemp2, New Rectangle(DeckelWidth \ 2, 0, i, DeckelHeight), New Rectangle(0, 0, DeckelWidth \ 2, DeckelHeight), GraphicsUnit.Pixel)

                        With Deckel.CreateGraphics
                            .DrawImage(AnimBack, New Rectangle(0, 0, Deckel.Width, Deckel.Height), New Rectangle(0, 0, AnimBack.Width, AnimBack.Height), GraphicsUnit.Pixel)
                        End With
                        Deckel.Refresh()
                        WaitFor(200)
                    Next i
                    g = Graphics.FromImage(AnimBack)
                    g.DrawImage(xTemp2, New Rectangle(DeckelWidth \ 2, 0, DeckelWidth \ 2, DeckelHeight), New Rectangle(0, 0, DeckelWidth \ 2, DeckelHeight), GraphicsUnit.Pixel)
                    With Deckel.CreateGraphics
                        .DrawImage(AnimBack, New Rectangle(0, 0, Deckel.Width, Deckel.Height), New Rectangle(0, 0, AnimBack.Width, AnimBack.Height), GraphicsUnit.Pixel)
                    End With
                    Deckel.Refresh()
                    ' Marks the cover state, so the next right click reopens through GoRight's
                    ' first branch.
                    ClosedLeft = True
                Else
                    For i = 20 To MaxPrWidth Step 50
                        g = Graphics.FromImage(AnimBack)
                        g.DrawImage(LastView, 0, 0)
                        g.DrawImage(AnimRight, New Rectangle(8 + PabeierWidth, 8, PabeierWidth, PabeierHeight), New Rectangle(0, 0, PabeierWidth, PabeierHeight), GraphicsUnit.Pixel)
                        g.DrawImage(AnimLeft, New Rectangle(8 + i, 8, PabeierWidth - i, PabeierHeight), New Rectangle(0, 0, PabeierWidth, PabeierHeight), GraphicsUnit.Pixel)
                        With Deckel.CreateGraphics
                            .DrawImage(AnimBack, New Rectangle(0, 0, Deckel.Width, Deckel.Height), New Rectangle(0, 0, AnimBack.Width, AnimBack.Height), GraphicsUnit.Pixel)
                        End With
                        Deckel.Refresh()
                        WaitFor(200)
                    Next i
                    xTemp2 = New Bitmap(PabeierWidth, PabeierHeight)
                    g = Graphics.FromImage(xTemp2)
                    g.DrawImage(LastView, New Rectangle(0, 0, PabeierWidth, PabeierHeight), New Rectangle(8 + PabeierWidth, 8, PabeierWidth, PabeierHeight), GraphicsUnit.Pixel)
                    For i = 20 To MaxPrWidth Step 50
                        g = Graphics.FromImage(AnimBack)
                        g.DrawImage(LastView, 0, 0)
                        g.DrawImage(AnimRight, New Rectangle(8 + PabeierWidth, 8, PabeierWidth, PabeierHeight), New Rectangle(0, 0, PabeierWidth, PabeierHeight), GraphicsUnit.Pixel)
                        g.DrawImage(xTemp2, New Rectangle(8 + PabeierWidth, 8, i, PabeierHeight), New Rectangle(0, 0, PabeierWidth, PabeierHeight), GraphicsUnit.Pixel)
                        With Deckel.CreateGraphics
                            .DrawImage(AnimBack, New Rectangle(0, 0, Deckel.Width, Deckel.Height), New Rectangle(0, 0, AnimBack.Width, AnimBack.Height), GraphicsUnit.Pixel)
                        End With
                        Deckel.Refresh()
                        WaitFor(200)
                    Next i
                    g = Graphics.FromImage(AnimBack)
                    g.DrawImage(LastView, 0, 0)
                    With Deckel.CreateGraphics
                        .DrawImage(AnimBack, New Rectangle(0, 0, Deckel.Width, Deckel.Height), New Rectangle(0, 0, AnimBack.Width, AnimBack.Height), GraphicsUnit.Pixel)
                    End With
                    Deckel.Refresh()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Animation that reopens the book after CloseBookRight. BackMain's left half, drawn over
    ''' AnimLeft, narrows toward the spine and uncovers the left page. Then BackMain's right half
    ''' widens from the spine into the black right half. It ends on BackMain with AnimLeft and no
    ''' right page, which is the MaxPage spread.
    ''' </summary>
    Private Sub OpenBookRight()
        Dim xTemp As New Bitmap(DeckelWidth \ 2, DeckelHeight), g As Graphics, i As Integer
        g = Graphics.FromImage(xTemp)
        g.DrawImage(BackMain, New Rectangle(0, 0, DeckelWidth \ 2, DeckelHeight), New Rectangle(0, 0, DeckelWidth \ 2, DeckelHeight), GraphicsUnit.Pixel)
        g = Graphics.FromImage(AnimBack)
        g.DrawImage(BackMain, 0, 0)
        g.DrawImage(AnimLeft, New Rectangle(8, 8, PabeierWidth, PabeierHeight), New Rectangle(0, 0, PabeierWidth, PabeierHeight), GraphicsUnit.Pixel)
        ' The right half starts black. It matches the state CloseBookRight leaves behind.
        g.FillRectangle(New SolidBrush(Color.Black), DeckelWidth \ 2, 0, DeckelWidth \ 2, DeckelHeight)
        For i = 20 To DeckelWidth / 2 Step 50
            g = Graphics.FromImage(AnimBack)
            g.DrawImage(BackMain, 0, 0)
            g.DrawImage(AnimLeft, New Rectangle(8, 8, PabeierWidth, PabeierHeight), New Rectangle(0, 0, PabeierWidth, PabeierHeight), GraphicsUnit.Pixel)
            g.FillRectangle(New SolidBrush(Color.Black), DeckelWidth \ 2, 0, DeckelWidth \ 2, DeckelHeight)
            g.DrawImage(xTemp, New Rectangle(i, 0, DeckelWidth \ 2 - i, DeckelHeight), New Rectangle(0, 0, DeckelWidth \ 2, DeckelHeight), GraphicsUnit.Pixel)
            With Deckel.CreateGraphics
                .DrawImage(AnimBack, New Rectangle(0, 0, Deckel.Width, Deckel.Height), New Rectangle(0, 0, AnimBack.Width, AnimBack.Height), GraphicsUnit.Pixel)
            End With
            Deckel.Refresh()
            WaitFor(200)
        Next i
        g = Graphics.FromImage(AnimBack)
        g.DrawImage(BackMain, 0, 0)
        g.DrawImage(AnimLeft, New Rectangle(8, 8, PabeierWidth, PabeierHeight), New Rectangle(0, 0, PabeierWidth, PabeierHeight), GraphicsUnit.Pixel)
        g.FillRectangle(New SolidBrush(Color.Black), DeckelWidth \ 2, 0, DeckelWidth \ 2, DeckelHeight)
        With Deckel.CreateGraphics
            .DrawImage(AnimBack, New Rectangle(0, 0, Deckel.Width, Deckel.Height), New Rectangle(0, 0, AnimBack.Width, AnimBack.Height), GraphicsUnit.Pixel)
        End With
        Deckel.Refresh()
        WaitFor(200)
        xTemp = New Bitmap(DeckelWidth \ 2, DeckelHeight)
        g = Graphics.FromImage(xTemp)
        g.DrawImage(BackMain, New Rectangle(0, 0, DeckelWidth \ 2, DeckelHeight), New Rectangle(DeckelWidth \ 2, 0, DeckelWidth \ 2, DeckelHeight), GraphicsUnit.Pixel)
        g = Graphics.FromImage(AnimBack)
        g.DrawImage(BackMain, 0, 0)
        g.DrawImage(AnimLeft, New Rectangle(8, 8, PabeierWidth, PabeierHeight), New Rectangle(0, 0, PabeierWidth, PabeierHeight), GraphicsUnit.Pixel)

        ' Unlike the first phase, this loop does not redraw the left half. The left half from the
        ' previous frame stays in AnimBack, and only the right half is blacked out and redrawn.
        For i = 20 To MaxPrWidth Step 50
            g = Graphics.FromImage(AnimBack)
            g.FillRectangle(New SolidBrush(Color.Black), DeckelWidth \ 2, 0, DeckelWidth \ 2, DeckelHeight)
            g.DrawImage(xTemp, New Rectangle(DeckelWidth \ 2, 0, i, DeckelHeight), New Rectangle(0, 0, DeckelWidth \ 2, DeckelHeight), GraphicsUnit.Pixel)
            With Deckel.CreateGraphics
                .DrawImage(AnimBack, New Rectangle(0, 0, Deckel.Width, Deckel.Height), New Rectangle(0, 0, AnimBack.Width, AnimBack.Height), GraphicsUnit.Pixel)
            End With
            Deckel.Refresh()
            WaitFor(200)
        Next i
        g = Graphics.FromImage(AnimBack)
        g.DrawImage(xTemp, New Rectangle(DeckelWidth \ 2, 0, DeckelWidth \ 2, DeckelHeight), New Rectangle(0, 0, DeckelWidth \ 2, DeckelHeight), GraphicsUnit.Pixel)
        With Deckel.CreateGraphics
            .DrawImage(AnimBack, New Rectangle(0, 0, Deckel.Width, Deckel.Height), New Rectangle(0, 0, AnimBack.Width, AnimBack.Height), GraphicsUnit.Pixel)
        End With
        Deckel.Refresh()

    End Sub

    ''' <summary>
    ''' Closing animation past the last page. BackMain's right half narrows toward the spine, and
    ''' then BackMain's left half widens leftward from the spine over the left page. It ends with
    ''' the left half showing BackMain and the right half black, and sets BookIsClosed.
    ''' </summary>
    Private Sub CloseBookRight()
        Dim xTemp As Bitmap, g As Graphics, i As Integer
        ' The guard keeps further right clicks at MaxPage + 2 from replaying the close. GoLeft
        ' clears the flag after reopening.
        If Not BookIsClosed Then
            xTemp = New Bitmap(DeckelWidth \ 2, DeckelHeight)
            g = Graphics.FromImage(xTemp)
            g.DrawImage(BackMain, New Rectangle(0, 0, DeckelWidth \ 2, DeckelHeight), New Rectangle(DeckelWidth \ 2, 0, DeckelWidth \ 2, DeckelHeight), GraphicsUnit.Pixel)
            g = Graphics.FromImage(AnimBack)
            g.DrawImage(BackMain, 0, 0)
            g.DrawImage(AnimLeft, New Rectangle(8, 8, PabeierWidth, PabeierHeight), New Rectangle(0, 0, PabeierWidth, PabeierHeight), GraphicsUnit.Pixel)
            For i = 20 To DeckelWidth / 2 Step 50
                g = Graphics.FromImage(AnimBack)
                g.FillRectangle(New SolidBrush(Color.Black), DeckelWidth \ 2, 0, DeckelWidth \ 2, DeckelHeight)
                g.DrawImage(xTemp, New Rectangle(DeckelWidth \ 2, 0, DeckelWidth \ 2 - i, DeckelHeight), New Rectangle(0, 0, DeckelWidth \ 2, DeckelHeight), GraphicsUnit.Pixel)
                With Deckel.CreateGraphics
                    .DrawImage(AnimBack, New Rectangle(0, 0, Deckel.Width, Deckel.Height), New Rectangle(0, 0, AnimBack.Width, AnimBack.Height), GraphicsUnit.Pixel)
                End With
                Deckel.Refresh()
                WaitFor(200)
            Next i
            g = Graphics.FromImage(AnimBack)
            ' The full right half is shown for one frame between the phases. The second phase's
            ' black fill then removes it.
            g.DrawImage(xTemp, New Rectangle(DeckelWidth \ 2, 0, DeckelWidth \ 2, DeckelHeight))
            With Deckel.CreateGraphics
                .DrawImage(AnimBack, New Rectangle(0, 0, Deckel.Width, Deckel.Height), New Rectangle(0, 0, AnimBack.Width, AnimBack.Height), GraphicsUnit.Pixel)
            End With
            Deckel.Refresh()
            WaitFor(200)
            xTemp = New Bitmap(DeckelWidth \ 2, DeckelHeight)
            g = Graphics.FromImage(xTemp)
            g.DrawImage(BackMain, New Rectangle(0, 0, DeckelWidth \ 2, DeckelHeight), New Rectangle(0, 0, DeckelWidth \ 2, DeckelHeight), GraphicsUnit.Pixel)
            For i = 20 To MaxPrWidth Step 50
                g = Graphics.FromImage(AnimBack)
                g.FillRectangle(New SolidBrush(Color.Black), DeckelWidth \ 2, 0, DeckelWidth \ 2, DeckelHeight)

                g.DrawImage(xTemp, New Rectangle(DeckelWidth \ 2 - i, 0, i, DeckelHeight), New Rectangle(0, 0, DeckelWidth \ 2, DeckelHeight), GraphicsUnit.Pixel)

                With Deckel.CreateGraphics
                    .DrawImage(AnimBack, New Rectangle(0, 0, Deckel.Width, Deckel.Height), New Rectangle(0, 0, AnimBack.Width, AnimBack.Height), GraphicsUnit.Pixel)
                End With
                Deckel.Refresh()
                WaitFor(200)
            Next i
            g = Graphics.FromImage(AnimBack)
            g.DrawImage(xTemp, New Rectangle(0, 0, DeckelWidth \ 2, DeckelHeight), New Rectangle(0, 0, DeckelWidth \ 2, DeckelHeight), GraphicsUnit.Pixel)
            With Deckel.CreateGraphics
                .DrawImage(AnimBack, New Rectangle(0, 0, Deckel.Width, Deckel.Height), New Rectangle(0, 0, AnimBack.Width, AnimBack.Height), GraphicsUnit.Pixel)
            End With
            Deckel.Refresh()

            BookIsClosed = True
        End If
    End Sub

    ''' <summary>
    ''' Leaves the animation view: hides the text palette, resets WhichWindow, asks MainForm to
    ''' redraw its pages, and shows MainForm again.
    ''' </summary>
    Private Sub ButtonOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOk.Click
        DlgTextPalette.Hide()
        WhichWindow = 0
        MainForm.MainAffichePages()
        MainForm.Show()
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Repaints come from AnimBack scaled to Deckel. Whatever the last animation frame left in
    ''' AnimBack is what reappears.
    ''' </summary>
    Private Sub Deckel_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Deckel.Paint
        e.Graphics.DrawImage(AnimBack, New Rectangle(0, 0, Deckel.Width, Deckel.Height), New Rectangle(0, 0, AnimBack.Width, AnimBack.Height), GraphicsUnit.Pixel)
    End Sub

    ''' <summary>
    ''' Builds the paper picker: a 210 by 209 panel with a 3 by 3 grid of 64-pixel cells at 4 + 68 *
    ''' k. Cells 0 to 7 (x + 3 * y) show ImgAnim.Images(0) to (7). The bottom-right cell shows imgHD
    ''' on grey and opens a file dialog in CanPaper_MouseDown.
    ''' </summary>
    Private Sub CanPap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CanPap.Click
        Dim xTemp As New Bitmap(210, 209), g As Graphics, x, y As Integer
        g = Graphics.FromImage(xTemp)
        g.FillRectangle(New SolidBrush(Farw(4)), 0, 0, xTemp.Width - 1, xTemp.Height - 1)
        g.DrawRectangle(New Pen(Color.Black), 0, 0, xTemp.Width - 1, xTemp.Height - 1)
        For y = 0 To 2
            For x = 0 To 2
                If x = 2 And y = 2 Then
                    g.FillRectangle(New SolidBrush(Color.FromArgb(212, 208, 200)), 4 + (x * 68), 4 + (y * 68), 64, 64)
                    g.DrawImage(DataForm.imgHD.Image, 10 + x * 68, 20 + y * 68)
                Else
                    g.DrawImage(DataForm.ImgAnim.Images(x + 3 * y), 4 + (x * 68), 4 + (y * 68))
                End If
                g.DrawRectangle(New Pen(Color.Black), 4 + (x * 68), 4 + (y * 68), 64, 64)
            Next
        Next
        CanPaper.BackgroundImage = xTemp
        CanPaper.Left = 55
        CanCover.Visible = False
        CanPaper.Visible = True
    End Sub

    ''' <summary>
    ''' Applies a cover tile. The click is mapped to a grid cell; for example, X = 150 gives (150 -
    ''' 4) \ 68 = 2. Cell (2, 2) loads and fits an image file, and any other cell takes
    ''' ImgAnim.Images(x + 3 * y + 8). The view then resets to the closed cover.
    ''' </summary>
    Private Sub CanCover_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CanCover.MouseDown
        Dim x As Integer = (e.X - 4) \ 68, y As Integer = (e.Y - 4) \ 68, xTemp As Bitmap, g As Graphics
        If x = 2 And y = 2 Then
            MainForm.OpenFileDlg.Filter = "Pictures (*.bmp;*.jpg;*.gif;*.ico)|*.bmp;*.jpg;*.gif;*.ico"
            MainForm.OpenFileDlg.FileName = ""
            If MainForm.OpenFileDlg.ShowDialog = DialogResult.OK Then
                If MainForm.OpenFileDlg.FileName <> "" And FileDoesExist(MainForm.OpenFileDlg.FileName) Then
                    xTemp = Image.FromFile(MainForm.OpenFileDlg.FileName)
                    Dim fw, fh As Single
                    ' Larger images are scaled to fit 64 pixels while keeping their aspect ratio,
                    ' by dividing both sides by the larger ratio. For example, 200 by 100 gives fw
                    ' = 3.125, so the image becomes 64 by 32 and is centred at (0, 16). Smaller
                    ' images keep their size and are only centred.
                    If xTemp.Width > 64 Or xTemp.Height > 64 Then
                        fw = xTemp.Width / 64
                        fh = xTemp.Height / 64
                        If fw > fh Then
                            ' With Option Strict Off, the Single quotients are rounded into the
                            ' Integer variables x and y.
                            x = xTemp.Width / fw
                            y = xTemp.Height / fw
                        Else
                            x = xTemp.Width / fh
                            y = xTemp.Height / fh
                        End If
                    Else
                        x = xTemp.Width
                        y = xTemp.Height
                    End If
                    Motiv = New Bitmap(64, 64)
                    g = Graphics.FromImage(Motiv)
                    ' The near-white fill shows around images that do not fill the 64 by 64 tile.
                    g.Clear(Color.FromArgb(250, 250, 250))
                    g.DrawImage(xTemp, New Rectangle((64 - x) \ 2, (64 - y) \ 2, x, y), New Rectangle(0, 0, xTemp.Width, xTemp.Height), GraphicsUnit.Pixel)
                    xTemp.Dispose()
                End If
            End If
        Else
            Motiv = New Bitmap(64, 64)
            g = Graphics.FromImage(Motiv)
            g.DrawImage(DataForm.ImgAnim.Images(x + 3 * y + 8), 0, 0)
        End If
        ' If the file dialog is cancelled, Motiv keeps its previous tile, but the background is
        ' still rebuilt and the view still resets.
        CanCov.BackgroundImage = Motiv
        CreateNewBackground()
        CanCover.Visible = False
        ' Back to page 1 with the cover showing, so the new cover is seen at once.
        AnimSeite = 1
        ShowClosedLeft()
    End Sub

    ''' <summary>
    ''' Same grid as CanPap_Click, but the cells show ImgAnim.Images(8) to (15), the set used by
    ''' CanCover_MouseDown. The panel is placed at Left 7.
    ''' </summary>
    Private Sub CanCov_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CanCov.Click
        Dim xTemp As New Bitmap(210, 209), g As Graphics, x, y As Integer
        g = Graphics.FromImage(xTemp)
        g.FillRectangle(New SolidBrush(Farw(4)), 0, 0, xTemp.Width - 1, xTemp.Height - 1)
        g.DrawRectangle(New Pen(Color.Black), 0, 0, xTemp.Width - 1, xTemp.Height - 1)
        For y = 0 To 2
            For x = 0 To 2
                If x = 2 And y = 2 Then
                    g.FillRectangle(New SolidBrush(Color.FromArgb(212, 208, 200)), 4 + (x * 68), 4 + (y * 68), 64, 64)
                    g.DrawImage(DataForm.imgHD.Image, 10 + x * 68, 20 + y * 68)
                Else
                    g.DrawImage(DataForm.ImgAnim.Images(x + 3 * y + 8), 4 + (x * 68), 4 + (y * 68))
                End If
                g.DrawRectangle(New Pen(Color.Black), 4 + (x * 68), 4 + (y * 68), 64, 64)
            Next
        Next
        CanCover.BackgroundImage = xTemp
        CanCover.Left = 7
        CanPaper.Visible = False
        CanCover.Visible = True
    End Sub

    ''' <summary>
    ''' Applies a paper tile, chosen by the same cell mapping and fit-to-64 scaling as
    ''' CanCover_MouseDown. The tile becomes CanPap's preview. FillPicture fills a page-sized bitmap
    ''' from it, which is saved as ItemsPath &amp; "BackPaper", and also fills BackPap, the paper
    ''' that DrawNewBackground draws under each page.
    ''' </summary>
    Private Sub CanPaper_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CanPaper.MouseDown
        Dim x As Integer = (e.X - 4) \ 68, y As Integer = (e.Y - 4) \ 68, xTemp As Bitmap, g As Graphics
        If x = 2 And y = 2 Then
            MainForm.OpenFileDlg.Filter = "Pictures (*.bmp;*.jpg;*.gif;*.ico)|*.bmp;*.jpg;*.gif;*.ico"
            MainForm.OpenFileDlg.FileName = ""
            If MainForm.OpenFileDlg.ShowDialog = DialogResult.OK Then
                If MainForm.OpenFileDlg.FileName <> "" And FileDoesExist(MainForm.OpenFileDlg.FileName) Then
                    xTemp = Image.FromFile(MainForm.OpenFileDlg.FileName)
                    Dim fw, fh As Single, xTemp2 As Bitmap

                    If xTemp.Width > 64 Or xTemp.Height > 64 Then
                        fw = xTemp.Width / 64
                        fh = xTemp.Height / 64
                        If fw > fh Then
                            x = xTemp.Width / fw
                            y = xTemp.Height / fw
                        Else
                            x = xTemp.Width / fh
                            y = xTemp.Height / fh
                        End If
                    Else
                        x = xTemp.Width
                        y = xTemp.Height
                    End If
                    xTemp2 = New Bitmap(64, 64)
                    g = Graphics.FromImage(xTemp2)
                    g.Clear(Color.FromArgb(250, 250, 250))
                    g.DrawImage(xTemp, New Rectangle((64 - x) \ 2, (64 - y) \ 2, x, y), New Rectangle(0, 0, xTemp.Width, xTemp.Height), GraphicsUnit.Pixel)
                    xTemp.Dispose()
                    CanPap.BackgroundImage = xTemp2

                    xTemp = New Bitmap(PabeierWidth, PabeierHeight)
                    FillPicture(xTemp, xTemp2)
                    ' The saved copy is disposed straight away. BackPap is built again separately
                    ' for use in this session.
                    xTemp.Save(ItemsPath & "BackPaper")
                    xTemp.Dispose()
                    BackPap = New Bitmap(PabeierWidth, PabeierHeight)
                    FillPicture(BackPap, xTemp2)
                End If
            End If
        Else
            Dim xTemp2 As Bitmap
            xTemp2 = New Bitmap(64, 64)
            g = Graphics.FromImage(xTemp2)
            g.DrawImage(DataForm.ImgAnim.Images(x + 3 * y), 0, 0)
            CanPap.BackgroundImage = xTemp2
            xTemp = New Bitmap(PabeierWidth, PabeierHeight)
            FillPicture(xTemp, xTemp2)
            xTemp.Save(ItemsPath & "BackPaper")
            xTemp.Dispose()

            BackPap = New Bitmap(PabeierWidth, PabeierHeight)
            FillPicture(BackPap, xTemp2)
        End If
        CreateNewBackground()
        CanPaper.Visible = False
        ' ShowClosedLeft sets ClosedLeft, so the GoRight that follows plays the cover-opening
        ' animation onto page 1 with the new paper.
        AnimSeite = 1
        ShowClosedLeft()
        GoRight()
    End Sub

    ''' <summary>
    ''' Starts text editing. TextIsEdited = 1 stops clicks on Deckel from turning pages. WstAnim is
    ''' placed over Deckel's right half at page size minus 40, with the text palette to its left.
    ''' BvbOk takes the place of ButtonOk below the editor, and its caption is the field 1 + Sprooch
    ''' of LangRef(73).
    ''' </summary>
    Private Sub CanText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CanText.Click
        CanCover.Visible = False
        CanPaper.Visible = False
        TextIsEdited = 1
        WstAnim.Top = Deckel.Top + 20
        WstAnim.Left = Deckel.Left + Deckel.Width \ 2 + 37
        WstAnim.Visible = True
        WstAnim.Width = PabeierWidth - 40
        WstAnim.Height = PabeierHeight - 40
        WstAnim.Enabled = True
        DlgTextPalette.Height = 158
        InitTextPalette(WstAnim, DlgAnimation.Left + WstAnim.Left - DlgTextPalette.Width - 20, DlgAnimation.Top + WstAnim.Top + 24)
        BvbOk.Width = WstAnim.Width
        BvbOk.Top = WstAnim.Top + WstAnim.Height
        BvbOk.Left = WstAnim.Left + 2
        BvbOk.Visible = True
        ButtonOk.Visible = False
        BvbOk.Text = nthfield(LangRef(73), 1 + Sprooch)
    End Sub

    ''' <summary>
    ''' Ends text editing. Non-empty text is written as RTF to ItemsPath &amp; "Animtext" after the
    ''' old file is deleted. Text that is only a carriage return counts as empty and leaves the old
    ''' file in place. The background is then rebuilt and the view resets to the cover.
    ''' </summary>
    Private Sub BvbOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BvbOk.Click
        TextIsEdited = 0
        BvbOk.Visible = False
        Deckel.Enabled = True
        If WstAnim.Text <> "" And WstAnim.Text <> System.Convert.ToChar(13) Then
            DeletePath(ItemsPath & "Animtext")
            WstAnim.SaveFile(ItemsPath & "Animtext", RichTextBoxStreamType.RichText)
        End If
        DlgTextPalette.Hide()
        WstAnim.Visible = False
        CreateNewBackground()
        WstAnim.Enabled = False
        AnimSeite = 1
        ShowClosedLeft()
        Deckel.Refresh()
        ButtonOk.Visible = True
    End Sub

    ''' <summary>
    ''' Shows the save dialog and exports the animation data. The chosen name is cut to 220
    ''' characters and gets ".MBA" unless it already ends in .MBA in any case; for example, "book"
    ''' becomes "book.MBA" and "Book.mba" stays unchanged. The data is then written with Save4MacPc.
    ''' </summary>
    Private Sub CanLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CanLoad.Click
        CanCover.Visible = False
        CanPaper.Visible = False
        MainForm.SaveFileDlg.Filter = "MiniBook data (*.MBA)|*.MBA"
        MainForm.SaveFileDlg.FileName = nthfield(LangRef(139), 1 + Sprooch)
        If MainForm.SaveFileDlg.ShowDialog = DialogResult.OK Then
            If MainForm.SaveFileDlg.FileName <> "" Then
                Dim SfTmp As String
                Dim p As String
                p = GetNameWithoutPath(MainForm.SaveFileDlg.FileName)
                SfTmp = GetPath(MainForm.SaveFileDlg.FileName)
                If Len(p) > 220 Then
                    p = Strings.Left(p, 220)
                End If
                If Len(p) < 4 Then
                    p = p & ".MBA"
                ElseIf UCase(Strings.Right(p, 4)) <> ".MBA" Then
                    p = p & ".MBA"
                End If
                DlgAnimation.Refresh()
                CollectMacPCAnimData()
                Save4MacPc(DocPath & "\Export data", SfTmp & p, "MiniBook Mac Animation v03")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handles a click on the book. On the page under the cursor, objects are tested in index order
    ''' 0 to 99, and the first hit acts: a bubble opens, a sound or movie plays, or a link or file
    ''' starts. A click that hits nothing turns the page toward the clicked half, unless text is
    ''' being edited.
    ''' </summary>
    Private Sub Deckel_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Deckel.MouseDown
        CanPaper.Visible = False
        CanCover.Visible = False
        UndoFlag = False
        CanCtxt.Visible = False : CanLaunchTeo.Visible = False
        Dim TopPage As Integer, lr As Integer, gotThem As Boolean, txtCall As String, cnt, xr As Integer
        TopPage = GetActivePage(e.X)
        If TopPage > -1 Then
            ' Page coordinates: 16 is subtracted for the margin, and one page width more for even
            ' page numbers, which sit on the right. TopPage / 2 = TopPage \ 2 compares real and
            ' integer division to test for even; for example, 3 gives 1.5 against 1, so it is odd
            ' and on the left.
            lr = e.X - 16
            If (TopPage / 2 = TopPage \ 2) Then
                lr = e.X - 16 - PabeierWidth
            End If
            Dim tb As Integer = e.Y - 16
            gotThem = False
            For cnt = 0 To 99
                ' For type 14 objects, a 9-pixel band just outside the rectangle, left, right, top
                ' or bottom, is tested first. A hit there opens a bubble only if the entry named
                ' by field 2 of ObjDt holds "1". Otherwise gotThem is cleared, so the inside test
                ' below still runs.
                If ObjIs(TopPage, cnt) = 14 And Not gotThem Then
                    If lr > ObjX0(TopPage, cnt) - 9 And lr < ObjX0(TopPage, cnt) And tb > ObjY0(TopPage, cnt) - 9 And tb < ObjY1(TopPage, cnt) + 9 Then
                        gotThem = True
                    End If
                    If lr > ObjX1(TopPage, cnt) And lr < ObjX1(TopPage, cnt) + 9 And tb > ObjY0(TopPage, cnt) - 9 And tb < ObjY1(TopPage, cnt) + 9 Then
                        gotThem = True
                    End If
                    If lr > ObjX0(TopPage, cnt) - 9 And lr < ObjX1(TopPage, cnt) + 9 And tb > ObjY0(TopPage, cnt) - 9 And tb < ObjY0(TopPage, cnt) Then
                        gotThem = True
                    End If
                    If lr > ObjX0(TopPage, cnt) - 9 And lr < ObjX1(TopPage, cnt) + 9 And tb > ObjY1(TopPage, cnt) And tb < ObjY1(TopPage, cnt) + 9 Then
                        gotThem = True
                    End If
                    If gotThem Then
                        xr = Val(nthfield(ObjDt(TopPage, cnt), 2))
                        If ObjDt(TopPage, xr) = "1" Then
                            ' Encodes the object index for AfficheBulles; for example, cnt 3 is
                            ' stored as 400. Setting cnt to 99 lets Next end the loop after this
                            ' hit.
                            drawbulle = 100 * cnt + 100
                            AfficheBulles(e.X)
                            cnt = 99
                        Else
                            gotThem = False
                        End If
                    End If
                End If
                If Not gotThem Then
                    If ObjIs(TopPage, cnt) = 14 Then
                        If lr > ObjX0(TopPage, cnt) And lr < ObjX1(TopPage, cnt) And tb > ObjY0(TopPage, cnt) And tb < ObjY1(TopPage, cnt) Then
                            gotThem = True
                            ' The played file is ItemsPath & "PMB" & (100 * TopPage + cnt) &
                            ' Suffix; for example, page 2, object 5 gives "PMB205" plus the
                            ' suffix.
                            MainForm.MCIwave.Command = "Close"
                            DlgMovie.MP.FileName = ""
                            DlgMovie.MP.FileName = ItemsPath & "PMB" & LTrim(Str(100 * TopPage + cnt)) & Suffix(TopPage, cnt)
                            DlgMovie.MP.Play()
                            cnt = 99
                        End If
                    Else
                        If ObjIs(TopPage, cnt) = 3 Or ObjIs(TopPage, cnt) = 10 Or ObjIs(TopPage, cnt) = 11 Or ObjIs(TopPage, cnt) = 14 Then
                            If lr > ObjX0(TopPage, cnt) And lr < ObjX1(TopPage, cnt) And tb > ObjY0(TopPage, cnt) And tb < ObjY1(TopPage, cnt) Then
                                gotThem = True
                                If ObjIs(TopPage, cnt) = 11 Then
                                    txtCall = ObjDt(TopPage, cnt)
                                    If Len(txtCall) > 5 And UCase(Strings.Left(txtCall, 6)) = "FTP://" Then
                                        System.Diagnostics.Process.Start(ObjDt(TopPage, cnt))
                                    ElseIf Len(txtCall) > 6 And UCase(Strings.Left(txtCall, 7)) = "HTTP://" Then
                                        System.Diagnostics.Process.Start(ObjDt(TopPage, cnt))
                                    ElseIf System.IO.File.Exists(txtCall) Then
                                        System.Diagnostics.Process.Start(ObjDt(TopPage, cnt))
                                    End If
                                Else
                                    If ObjIs(TopPage, cnt) = 3 Then
                                        DlgMovie.MP.FileName = ItemsPath & "PMB" & LTrim(Str(100 * TopPage + cnt)) & Suffix(TopPage, cnt)
                                        txtCall = ObjDt(TopPage, cnt)
                                        ' Type 3: when field 4 of ObjDt is 0, DlgMovie is sized
                                        ' from fields 6 and 7 and centred over DlgAnimation.
                                        ' Otherwise it is laid exactly over the object's rectangle
                                        ' on screen, on the side its page number's parity gives.
                                        If Val(nthfield(txtCall, 4)) = 0 Then
                                            DlgMovie.MP.Width = Val(nthfield(txtCall, 6))
                                            DlgMovie.MP.Height = Val(nthfield(txtCall, 7))
                                            DlgMovie.Width = DlgMovie.MP.Width
                                            DlgMovie.Height = DlgMovie.MP.Height
                                            DlgMovie.Left = DlgAnimation.Left + (DlgAnimation.Width - DlgMovie.Width) / 2
                                            DlgMovie.Top = DlgAnimation.Top + (DlgAnimation.Height - DlgMovie.Height) / 2
                                            DlgMovie.MP.ShowTracker = False
                                            DlgMovie.MP.ShowStatusBar = False
                                            DlgMovie.MP.ShowPositionControls = False
                                            DlgMovie.MP.ShowGotoBar = False
                                            DlgMovie.MP.ShowControls = False
                                            DlgMovie.Show()
                                            DlgMovie.MP.Play()
                                        Else
                                            If TopPage / 2 = TopPage \ 2 Then
                                                DlgMovie.Left = DlgAnimation.Left + Deckel.Left + 16 + PabeierWidth + ObjX0(TopPage, cnt)
                                            Else
                                                DlgMovie.Left = DlgAnimation.Left + Deckel.Left + 8 + ObjX0(TopPage, cnt)
                                            End If
                                            DlgMovie.Top = DlgAnimation.Top + 21 + Deckel.Top + 16 + ObjY0(TopPage, cnt)
                                            DlgMovie.MP.Width = ObjX1(TopPage, cnt) - ObjX0(TopPage, cnt) + 1
                                            DlgMovie.MP.Height = ObjY1(TopPage, cnt) - ObjY0(TopPage, cnt) + 1
                                            DlgMovie.Width = DlgMovie.MP.Width
                                            DlgMovie.Height = DlgMovie.MP.Height
                                            DlgMovie.MP.ShowTracker = False
                                            DlgMovie.MP.ShowStatusBar = False
                                            DlgMovie.MP.ShowPositionControls = False
                                            DlgMovie.MP.ShowGotoBar = False
                                            DlgMovie.MP.ShowControls = False
                                            DlgMovie.Show()
                                            DlgMovie.MP.Play()
                                        End If
                                    End If
                                    If ObjIs(TopPage, cnt) = 10 Then
                                        DlgMovie.MP.FileName = ItemsPath & "PMB" & LTrim(Str(100 * TopPage + cnt)) & Suffix(TopPage, cnt)
                                        DlgMovie.MP.Play()
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Next cnt
        End If
        ' A miss, including any click where GetActivePage returned -1, turns the page: the left
        ' half of Deckel goes back and the right half goes forward.
        If Not gotThem Then
            If TextIsEdited <> 1 Then
                If e.X < Deckel.Width \ 2 Then
                    GoLeft()
                Else
                    GoRight()
                End If
            End If
        End If
    End Sub

    Private Sub CanLaunchTeo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CanLaunchTeo.Click

    End Sub

    ''' <summary>
    ''' Sets the cursor for the object under the mouse on the active page. Objects are checked in
    ''' index order, so a later match overrides an earlier one, and the pointer over the CanCtxt
    ''' menu is reset to the default. If the page has any type 14 object, CanLaunchTeo is shown
    ''' above Deckel on the side of the mouse.
    ''' </summary>
    Private Sub Deckel_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Deckel.MouseMove
        Dim TopPage As Integer, lr As Integer, cnt, xr As Integer
        TopPage = GetActivePage(e.X)
        If TopPage > -1 Then
            lr = e.X - 16
            If (TopPage / 2 = TopPage \ 2) Then
                lr = e.X - 16 - PabeierWidth
            End If
            Dim tb As Integer = e.Y - 16

            Deckel.Cursor = Cursors.Default
            For cnt = 0 To 99
                If ObjIs(TopPage, cnt) = 3 Then
                    If lr > ObjX0(TopPage, cnt) And lr < ObjX1(TopPage, cnt) And tb > ObjY0(TopPage, cnt) And tb < ObjY1(TopPage, cnt) Then
                        Deckel.Cursor = curMovie
                    End If
                End If
                If ObjIs(TopPage, cnt) = 10 Then
                    If lr > ObjX0(TopPage, cnt) And lr < ObjX1(TopPage, cnt) And tb > ObjY0(TopPage, cnt) And tb < ObjY1(TopPage, cnt) Then
                        Deckel.Cursor = curSound
                    End If
                End If
                If ObjIs(TopPage, cnt) = 14 Then
                    If lr > ObjX0(TopPage, cnt) And lr < ObjX1(TopPage, cnt) And tb > ObjY0(TopPage, cnt) And tb < ObjY1(TopPage, cnt) Then
                        Deckel.Cursor = curSound
                    End If
                End If
                ' This uses the same 9-pixel outer band as Deckel_MouseDown, and only when the
                ' linked entry in field 2 of ObjDt holds "1", so the cursor matches what a click
                ' would do.
                If ObjIs(TopPage, cnt) = 14 Then
                    xr = Val(nthfield(ObjDt(TopPage, cnt), 2))
                    If ObjDt(TopPage, xr) = "1" Then
                        If lr > ObjX0(TopPage, cnt) - 9 And lr < ObjX0(TopPage, cnt) And tb > ObjY0(TopPage, cnt) - 9 And tb < ObjY1(TopPage, cnt) + 9 Then
                            Deckel.Cursor = CurBrell
                        End If
                        If lr > ObjX1(TopPage, cnt) And lr < ObjX1(TopPage, cnt) + 9 And tb > ObjY0(TopPage, cnt) - 9 And tb < ObjY1(TopPage, cnt) + 9 Then
                            Deckel.Cursor = CurBrell
                        End If
                        If lr > ObjX0(TopPage, cnt) - 9 And lr < ObjX1(TopPage, cnt) + 9 And tb > ObjY0(TopPage, cnt) - 9 And tb < ObjY0(TopPage, cnt) Then
                            Deckel.Cursor = CurBrell
                        End If
                        If lr > ObjX0(TopPage, cnt) - 9 And lr < ObjX1(TopPage, cnt) + 9 And tb > ObjY1(TopPage, cnt) And tb < ObjY1(TopPage, cnt) + 9 Then
                            Deckel.Cursor = CurBrell
                        End If
                    End If
                End If
                If ObjIs(TopPage, cnt) = 11 Then
                    If lr > ObjX0(TopPage, cnt) And lr < ObjX1(TopPage, cnt) And tb > ObjY0(TopPage, cnt) And tb < ObjY1(TopPage, cnt) Then
                        Deckel.Cursor = curLink
                    End If
                End If
                If CanCtxt.Visible Then
                    If e.X + Deckel.Left > CanCtxt.Left And e.X + Deckel.Left < CanCtxt.Left + CanCtxt.Width And e.Y + Deckel.Top > CanCtxt.Top And e.Y + Deckel.Top < CanCtxt.Top + CanCtxt.Height Then
                        Deckel.Cursor = Cursors.Default
                    End If
                End If
            Next cnt
            For cnt = 0 To 99
                If ObjIs(TopPage, cnt) = 14 Then
                    If e.X > PabeierWidth + 16 Then
                        CanLaunchTeo.Left = Deckel.Left + PabeierWidth + 30
                    Else
                        CanLaunchTeo.Left = Deckel.Left + PabeierWidth - 60
                    End If
                    CanLaunchTeo.Top = Deckel.Top - 18
                    CanLaunchTeo.Visible = True
                    CanCtxt.Visible = False
                    ' Setting cnt to 100 lets Next raise it to 101. After the loop, cnt is 101 if
                    ' a type 14 object was found and 100 otherwise, and the check below relies on
                    ' that.
                    cnt = 100
                End If
            Next cnt
            If cnt < 101 Then
                CanLaunchTeo.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Maps a Deckel x coordinate to the page number under it, or -1 when there is no page there.
    ''' The MaxPage test comes first and does not look at ClosedLeft. For example, with AnimSeite 4,
    ''' a left click gives 3 and a right click gives 4. Page 1 maps to index 0, and positions past
    ''' MaxPage give -1.
    ''' </summary>
    Private Function GetActivePage(ByVal x As Integer) As Integer
        GetActivePage = -1
        If AnimSeite = MaxPage And (x < 16 + PabeierWidth) Then
            GetActivePage = MaxPage - 1
        ElseIf AnimSeite = 1 And Not ClosedLeft Then
            If (x > 16 + PabeierWidth) Then
                GetActivePage = 0
            End If
        ElseIf Not ClosedLeft And AnimSeite < MaxPage Then
            If (x > 16 + PabeierWidth) Then
                GetActivePage = AnimSeite
            Else
                GetActivePage = AnimSeite - 1
            End If
        End If
    End Function

    ''' <summary>
    ''' Draws text bubbles straight onto Deckel, not into AnimBack, so the next Deckel repaint
    ''' removes them. lr picks the page and horizontal offset: 16 + PabeierWidth on the right and 8
    ''' on the left. In mode 2, every type 14 object whose linked entry holds "1" gets a DrawTeoBox
    ''' and its DrawText file; in a higher mode, only the encoded object does.
    ''' </summary>
    Private Sub AfficheBulles(ByVal lr As Integer)
        Dim g As Graphics, cnt, xr, lrActif As Integer, TopPage As Integer
        g = Deckel.CreateGraphics
        TopPage = GetActivePage(lr)
        If lr > 16 + PabeierWidth Then
            lrActif = 16 + PabeierWidth
        Else
            lrActif = 8
        End If
        If drawbulle = 2 Then
            For cnt = 0 To 99
                If ObjIs(TopPage, cnt) = 14 Then
                    xr = Val(nthfield(ObjDt(TopPage, cnt), 2))
                    If ObjDt(TopPage, xr) = "1" Then
                        DrawTeoBox(g, ObjX0(TopPage, xr) + lrActif, ObjY0(TopPage, xr), ObjX1(TopPage, xr) - ObjX0(TopPage, xr), ObjY1(TopPage, xr) - ObjY0(TopPage, xr))
                        DrawText(g, ItemsPath & "PMB" & LTrim(Str(100 * TopPage + xr)), ObjX0(TopPage, xr) + 2 + lrActif, ObjY0(TopPage, xr) + 2, ObjX1(TopPage, xr) - ObjX0(TopPage, xr), ObjY1(TopPage, xr) - ObjY0(TopPage, xr))
                    End If
                End If
            Next cnt
        End If
        If drawbulle > 2 Then
            ' Decodes the object index stored as 100 * cnt + 100; for example, 400 gives (400 -
            ' 100) \ 100 = 3.
            xr = Val(nthfield(ObjDt(TopPage, (drawbulle - 100) \ 100), 2))
            If ObjDt(TopPage, xr) = "1" Then
                DrawTeoBox(g, ObjX0(TopPage, xr) + lrActif, ObjY0(TopPage, xr), ObjX1(TopPage, xr) - ObjX0(TopPage, xr), ObjY1(TopPage, xr) - ObjY0(TopPage, xr))
                DrawText(g, ItemsPath & "PMB" & LTrim(Str(100 * TopPage + xr)), ObjX0(TopPage, xr) + 2 + lrActif, ObjY0(TopPage, xr) + 2, ObjX1(TopPage, xr) - ObjX0(TopPage, xr), ObjY1(TopPage, xr) - ObjY0(TopPage, xr))
            End If
        End If
    End Sub

    ''' <summary>
    ''' The CanCtxt menu has three bands by Y. Up to 24 plays the sounds (mode 0), 25 to 50 plays
    ''' them with bubbles (mode 1), and 51 and above shows every bubble (mode 2). The Refresh first
    ''' removes any bubbles left on Deckel.
    ''' </summary>
    Private Sub CanCtxt_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CanCtxt.MouseDown
        CanLaunchTeo.Visible = False
        CanCtxt.Visible = False
        Deckel.Refresh()
        If e.Y < 25 Then
            drawbulle = 0
            PlayTeoSounds(CanCtxt.Left)
        End If
        If e.Y > 24 And e.Y < 51 Then
            drawbulle = 1
            PlayTeoSounds(CanCtxt.Left)
        End If
        If e.Y > 50 Then
            drawbulle = 2
            AfficheBulles(CanCtxt.Left - Deckel.Left)
        End If
    End Sub

    ''' <summary>
    ''' Plays the page's type 14 objects one after another, in the order given by field 1 of their
    ''' ObjDt. Each playback is waited out by pumping events until DlgMovie.SndIsOver is set. For
    ''' example, three objects with order values 2, 1 and 3 play in the order 1, 2, 3. For a
    ''' repeated order value, only the lowest index plays, and values outside 1 to the count never
    ''' play.
    ''' </summary>
    Private Sub PlayTeoSounds(ByVal lr As Integer)
        Dim TopPage As Integer, cnt, xr, movcnt As Integer, TeoCounter As Integer
        ' lr arrives as CanCtxt.Left in form coordinates, so Deckel.Left is subtracted to get a
        ' Deckel x for GetActivePage.
        TopPage = GetActivePage(lr - Deckel.Left)

        ' TeoCounter ends as the number of type 14 objects plus one, which is why the loop below
        ' runs to TeoCounter - 1.
        TeoCounter = 1
        For cnt = 0 To 99
            If ObjIs(TopPage, cnt) = 14 Then
                TeoCounter = TeoCounter + 1
            End If
        Next

        If drawbulle = 0 Or drawbulle = 1 Then
            For movcnt = 1 To TeoCounter - 1
                For cnt = 0 To 99
                    If ObjIs(TopPage, cnt) = 14 And Val(nthfield(ObjDt(TopPage, cnt), 1)) = movcnt Then
                        If drawbulle = 1 Then
                            ' In mode 1 the bubble for this object is drawn first. drawbulle is
                            ' set to its encoded index for AfficheBulles and reset to 1 after
                            ' playback, so the next object gets its bubble too.
                            drawbulle = 100 * cnt + 100
                            AfficheBulles(lr - Deckel.Left)
                        End If
                        MainForm.MCIwave.Command = "Close"
                        DlgMovie.MP.FileName = ""
                        DlgMovie.MP.FileName = ItemsPath & "PMB" & LTrim(Str(100 * TopPage + cnt)) & Suffix(TopPage, cnt)
                        DlgMovie.SndIsOver = False
                        DlgMovie.MP.Play()
                        ' Busy waiting with Application.DoEvents keeps the form responsive while
                        ' waiting. It depends on DlgMovie setting SndIsOver when playback ends;
                        ' until then the loop does not exit.
                        Do
                            Application.DoEvents()
                        Loop Until DlgMovie.SndIsOver
                        cnt = 99
                        If drawbulle <> 0 Then drawbulle = 1
                    End If
                Next
            Next
        End If
    End Sub

    Private Sub CanCtxt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CanCtxt.Click

    End Sub

    ''' <summary>
    ''' Hovering over the launch button replaces it with the CanCtxt menu, placed 49 pixels higher
    ''' at the same left edge.
    ''' </summary>
    Private Sub CanLaunchTeo_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CanLaunchTeo.MouseEnter
        CanCtxt.Top = CanLaunchTeo.Top - 49
        CanCtxt.Left = CanLaunchTeo.Left
        CanLaunchTeo.Visible = False
        CanCtxt.Visible = True
    End Sub

    ''' <summary>
    ''' Keeps the text palette's display in step with the formatting at the current selection while
    ''' editing.
    ''' </summary>
    Private Sub WstAnim_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles WstAnim.SelectionChanged
        If DlgTextPalette.Visible Then
            DlgTextPalette.ShowTextInfo()
        End If
    End Sub

    Private Sub Deckel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Deckel.Click
    End Sub

    Private Sub FrmAnimation_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
