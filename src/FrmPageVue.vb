' The page views (print, global and A4 view of each format) share this form; the fifteen classes
' Module1 creates differ only in format and kind.
Partial Public Class FrmPageVue
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The WhatMiniBook value the view serves: the F2 forms serve 1 and the F1 forms 2.
    ''' </summary>
    Public VueBook As Integer
    ''' <summary>
    ''' 0 global view, 1 print view, 2 A4 view.
    ''' </summary>
    Public VueKind As Integer
    ''' <summary>
    ''' The 1-based page each cell of the screen shows, 0 where the cell stays empty.
    ''' </summary>
    Friend CellPage(15) As Integer
    Friend CellRect(15) As Rectangle
    Friend SelIndex As Integer

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Rows of pages on each side of a printed sheet for WhatMiniBook 0 to 4, as PrintText's
    ''' rcPage. Every side is two pages wide, so a sheet holds 4 * rows pages.
    ''' </summary>
    Public Shared Function SheetRows(ByVal Book As Integer) As Integer
        SheetRows = Choose(Book + 1, 3, 1, 2, 4, 2)
    End Function

    ''' <summary>
    ''' Where cell c of a sheet lies: sheet s holds pages s*N+1 to s*N+N in page order, the first
    ''' half on the front side (columns 0-1), the second half on the back side (columns 2-3), each
    ''' side two pages wide, left to right and top to bottom.
    ''' </summary>
    Public Shared Sub SheetCell(ByVal Book As Integer, ByVal c As Integer, ByRef col As Integer, ByRef row As Integer)
        Dim Half As Integer = 2 * SheetRows(Book)
        col = 2 * (c \ Half) + (c Mod 2)
        row = (c Mod Half) \ 2
    End Sub

    ''' <summary>
    ''' The global view shows 12 pages of F0 and F2 and 8 of the others; the print and A4 views
    ''' show one printed sheet.
    ''' </summary>
    Public Function PagesPerScreen() As Integer
        If VueKind = 0 Then
            If VueBook < 2 Then PagesPerScreen = 12 Else PagesPerScreen = 8
        Else
            PagesPerScreen = 4 * SheetRows(VueBook)
        End If
    End Function

    Public Sub AffichePages()
        Dim N As Integer = PagesPerScreen()
        Dim Rows As Integer = N \ 4
        Dim c, col, row As Integer
        Dim Top0 As Integer = 8
        Dim SideGap As Integer = 0
        Dim HPic As Image
        Dim f As New Font("Arial", 8)
        Text = nthfield(LangRef(Choose(VueKind + 1, 101, 127, 87)), Sprooch + 1) + ": " + GlobalTitle
        If VueKind = 1 Then Top0 = 40 : SideGap = 24
        ' Four cells a row with 12 px between them (24 more between the sides of a sheet) and
        ' 20 px under each row for its labels.
        Dim k As Single = Math.Min((CanV.Width - 76) / (4 * MaxPrWidth), (CanV.Height - Top0 - 20 * Rows) / (Rows * MaxPrHeight))
        Dim cw As Integer = k * MaxPrWidth
        Dim ch As Integer = k * MaxPrHeight
        Dim Bmp As New Bitmap(CanV.Width, CanV.Height)
        Dim Grf As Graphics = Graphics.FromImage(Bmp)
        Grf.Clear(CanV.BackColor)
        If VueKind = 1 Then Grf.DrawString(nthfield(LangRef(122), Sprooch + 1) + Str(ScB.Value + 1), f, Brushes.Black, 8, 4)
        For c = 0 To 15
            CellPage(c) = 0
            CellRect(c) = Rectangle.Empty
            If c < N Then
                ' The print view puts each page where the printed sheet has it, the front side
                ' left and the back side right; the others show the pages four a row.
                If VueKind = 1 Then
                    SheetCell(VueBook, c, col, row)
                Else
                    col = c Mod 4 : row = c \ 4
                End If
                CellRect(c) = New Rectangle(8 + col * (cw + 12) + (col \ 2) * SideGap, Top0 + row * (ch + 20), cw, ch)
                If VueKind = 1 And row = 0 And col Mod 2 = 0 Then
                    Grf.DrawString(nthfield(LangRef(6 + col \ 2), Sprooch + 1), f, Brushes.Black, CellRect(c).Left, Top0 - 16)
                End If
                Grf.FillRectangle(Brushes.White, CellRect(c))
                ' Pages past MaxPage stay empty.
                If ScB.Value * N + c + 1 <= MaxPage Then
                    CellPage(c) = ScB.Value * N + c + 1
                    HPic = Image.FromFile(ItemsPath & "ThumB" & LTrim(Str(CellPage(c) - 1)) & ".BMP")
                    Grf.DrawImage(HPic, CellRect(c))
                    ' Disposing right after drawing releases the file lock on the thumbnail.
                    HPic.Dispose()
                    Grf.DrawString(nthfield(LangRef(21), Sprooch + 1) + Str(CellPage(c)), f, Brushes.Black, CellRect(c).Left, CellRect(c).Bottom + 3)
                End If
            End If
        Next c
        CanV.Image = Bmp
        Selector(SelIndex)
    End Sub

    Public Sub Selector(ByVal Index As Integer)
        Dim c As Integer
        Dim Grf As Graphics = Graphics.FromImage(CanV.Image)
        SelIndex = Index
        ' As Form1's Selector: the selected page is framed in blue, 2 pixels on each side.
        For c = 0 To PagesPerScreen() - 1
            Dim r As Rectangle = CellRect(c)
            r.Inflate(1, 1)
            If c = Index Then
                Grf.DrawRectangle(New Pen(Color.Blue, 2), r)
            Else
                Grf.DrawRectangle(New Pen(CanV.BackColor, 2), r)
            End If
        Next c
        CanV.Invalidate()
    End Sub

    Private Sub CanV_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CanV.MouseDown
        Dim c As Integer
        For c = 0 To PagesPerScreen() - 1
            If CellRect(c).Contains(e.X, e.Y) Then Selector(c)
        Next c
    End Sub

    Private Sub CanV_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles CanV.DoubleClick
        ' As Form1's double-click: the editor opens on the selected page and the view hides; the
        ' editor's OK comes back to the view WhichWindow names.
        If CellPage(SelIndex) > 0 Then
            SelPage = CellPage(SelIndex)
            InitDlgEdit(Top, Left, Width, Height)
            Hide()
        End If
    End Sub

    Private Sub FrmPageVue_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
        ' The view takes the main window's menu, so View > normal and the other views are at hand.
        If Visible Then Menu = MainForm.MainMenu1.CloneMenu()
    End Sub

    Private Sub CanV_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles CanV.Resize
        If Visible And WindowState <> FormWindowState.Minimized Then AffichePages()
    End Sub

    Private Sub ScB_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ScB.ValueChanged
        AffichePages()
    End Sub

    Private Sub FrmPageVue_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' The views live for the whole run: closing one hides it and goes back to the main window.
        e.Cancel = True
        MainForm.mnuNormal.PerformClick()
    End Sub
End Class

Public Class FrmF0PrintVue
    Inherits FrmPageVue
    Public Sub New()
        MyBase.New()
        VueBook = 0 : VueKind = 1
    End Sub
End Class
Public Class FrmF0GlobalVue
    Inherits FrmPageVue
    Public Sub New()
        MyBase.New()
        VueBook = 0 : VueKind = 0
    End Sub
End Class
Public Class FrmF0A4Vue
    Inherits FrmPageVue
    Public Sub New()
        MyBase.New()
        VueBook = 0 : VueKind = 2
    End Sub
End Class
Public Class FrmF1PrintVue
    Inherits FrmPageVue
    Public Sub New()
        MyBase.New()
        VueBook = 2 : VueKind = 1
    End Sub
End Class
Public Class FrmF1GlobalVue
    Inherits FrmPageVue
    Public Sub New()
        MyBase.New()
        VueBook = 2 : VueKind = 0
    End Sub
End Class
Public Class FrmF1A4Vue
    Inherits FrmPageVue
    Public Sub New()
        MyBase.New()
        VueBook = 2 : VueKind = 2
    End Sub
End Class
Public Class FrmF2PrintVue
    Inherits FrmPageVue
    Public Sub New()
        MyBase.New()
        VueBook = 1 : VueKind = 1
    End Sub
End Class
Public Class FrmF2GlobalVue
    Inherits FrmPageVue
    Public Sub New()
        MyBase.New()
        VueBook = 1 : VueKind = 0
    End Sub
End Class
Public Class FrmF2A4Vue
    Inherits FrmPageVue
    Public Sub New()
        MyBase.New()
        VueBook = 1 : VueKind = 2
    End Sub
End Class
Public Class FrmF3PrintVue
    Inherits FrmPageVue
    Public Sub New()
        MyBase.New()
        VueBook = 3 : VueKind = 1
    End Sub
End Class
Public Class FrmF3GlobalVue
    Inherits FrmPageVue
    Public Sub New()
        MyBase.New()
        VueBook = 3 : VueKind = 0
    End Sub
End Class
Public Class FrmF3A4Vue
    Inherits FrmPageVue
    Public Sub New()
        MyBase.New()
        VueBook = 3 : VueKind = 2
    End Sub
End Class
Public Class FrmF4PrintVue
    Inherits FrmPageVue
    Public Sub New()
        MyBase.New()
        VueBook = 4 : VueKind = 1
    End Sub
End Class
Public Class FrmF4GlobalVue
    Inherits FrmPageVue
    Public Sub New()
        MyBase.New()
        VueBook = 4 : VueKind = 0
    End Sub
End Class
Public Class FrmF4A4Vue
    Inherits FrmPageVue
    Public Sub New()
        MyBase.New()
        VueBook = 4 : VueKind = 2
    End Sub
End Class
