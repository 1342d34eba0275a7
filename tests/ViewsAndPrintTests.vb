Imports System.IO
Imports System.Reflection
Imports System.Drawing.Printing

' Issue 5 (the fifteen page views) and issue 6 (printing).
Public Class ViewsAndPrintTests
    Private Shared ReadOnly Tints As Color() = {Color.Red, Color.Lime, Color.Blue, Color.Yellow, Color.Magenta, Color.Cyan}

    ' Back to the main window, then a book of the format (WhatMiniBook) with the given pages;
    ' the pages named in Marked (1-based) get a picture object filling the page in Tints(i).
    Private Shared Sub MakeBook(ByVal Book As Integer, ByVal Pages As Integer, ByVal ParamArray Marked As Integer())
        Ui(Sub()
               MainForm.mnuNormal.PerformClick()
               WhatMiniBook = Book
               MaxPage = Pages
               DrawBackground = False
               SetupWidthHeight()
               For p As Integer = 0 To 23
                   Header(p) = "" : Footer(p) = ""
                   For ob As Integer = 0 To 99
                       ObjIs(p, ob) = 0
                   Next
               Next
               For i As Integer = 0 To Marked.Length - 1
                   Dim p As Integer = Marked(i) - 1
                   Dim b As New Bitmap(8, 8)
                   Graphics.FromImage(b).Clear(Tints(i))
                   b.Save(Path.Combine(Home, "MiniBook files", "MBtemp", "PMB" & (100 * p) & ".bmp"))
                   b.Dispose()
                   ObjIs(p, 0) = 1 : ObjDt(p, 0) = "0" : Suffix(p, 0) = ".bmp"
                   ObjX0(p, 0) = 0 : ObjY0(p, 0) = 0 : ObjX1(p, 0) = MaxPrWidth : ObjY1(p, 0) = MaxPrHeight
               Next
               For p As Integer = 0 To 23
                   Draw2Pict(p)
               Next
               ModuleInit.InitMain()
           End Sub)
    End Sub

    Private Shared Function CellColor(ByVal V As FrmPageVue, ByVal c As Integer) As Color
        Dim r As Rectangle = V.CellRect(c)
        Return DirectCast(V.CanV.Image, Bitmap).GetPixel(r.Left + r.Width \ 2, r.Top + r.Height \ 2)
    End Function

    Private Shared Sub AssertColor(ByVal Expected As Color, ByVal Actual As Color, ByVal What As String)
        Assert.True(Expected.ToArgb() = Actual.ToArgb(), What & ": " & Actual.ToString())
    End Sub

    Private Shared Sub Handler(ByVal V As FrmPageVue, ByVal Name As String, ByVal e As EventArgs)
        GetType(FrmPageVue).GetMethod(Name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(V, New Object() {V.CanV, e})
    End Sub

    Private Shared Sub Click(ByVal V As FrmPageVue, ByVal c As Integer)
        Dim r As Rectangle = V.CellRect(c)
        Handler(V, "CanV_MouseDown", New MouseEventArgs(MouseButtons.Left, 1, r.Left + 5, r.Top + 5, 0))
    End Sub

    <Fact>
    Public Sub PrintViewShowsOneSheetFrontAndBackAndReturnsToNormal()
        MakeBook(0, 12, 1, 3, 7, 12)
        Ui(Sub()
               MainForm.mnuPrintVue.PerformClick()
               Dim V As FrmPageVue = F0PrintVue
               Assert.True(V.Visible)
               Assert.False(MainForm.Visible)
               Assert.Equal(2, WhichWindow)
               Assert.Equal(0, V.ScB.Maximum)
               For c As Integer = 0 To 11
                   Assert.Equal(c + 1, V.CellPage(c))
               Next
               ' Front side: pages 1-6, two a row; back side: pages 7-12 right of it.
               Assert.Equal(V.CellRect(0).Top, V.CellRect(1).Top)
               Assert.True(V.CellRect(1).Left > V.CellRect(0).Right)
               Assert.True(V.CellRect(2).Top > V.CellRect(0).Bottom)
               Assert.Equal(V.CellRect(0).Left, V.CellRect(4).Left)
               Assert.Equal(V.CellRect(0).Top, V.CellRect(6).Top)
               Assert.True(V.CellRect(6).Left > V.CellRect(1).Right)
               Assert.Equal(V.CellRect(5).Top, V.CellRect(11).Top)
               AssertColor(Color.Red, CellColor(V, 0), "page 1")
               AssertColor(Color.White, CellColor(V, 1), "page 2")
               AssertColor(Color.Lime, CellColor(V, 2), "page 3")
               AssertColor(Color.Blue, CellColor(V, 6), "page 7")
               AssertColor(Color.Yellow, CellColor(V, 11), "page 12")
               ' The view's menu is the main window's: View > normal goes back.
               Assert.NotNull(V.Menu)
               V.Menu.MenuItems(2).MenuItems(0).PerformClick()
               Assert.False(V.Visible)
               Assert.True(MainForm.Visible)
               Assert.Equal(0, WhichWindow)
           End Sub)
    End Sub

    <Fact>
    Public Sub GlobalViewScrollsSelectsEditsAndHidesOnClose()
        MakeBook(2, 12, 2, 12)
        Ui(Sub()
               MainForm.mnuGlobalVue.PerformClick()
               Dim V As FrmPageVue = F1GlobalVue
               Assert.True(V.Visible)
               Assert.Equal(1, V.ScB.Maximum)
               Assert.Equal(8, V.CellPage(7))
               AssertColor(Color.Red, CellColor(V, 1), "page 2")
               ' Four a row, in page order.
               Assert.Equal(V.CellRect(0).Top, V.CellRect(3).Top)
               Assert.True(V.CellRect(4).Top > V.CellRect(0).Bottom)
               V.ScB.Value = 1
               Assert.Equal(9, V.CellPage(0))
               Assert.Equal(12, V.CellPage(3))
               Assert.Equal(0, V.CellPage(4))
               AssertColor(Color.Lime, CellColor(V, 3), "page 12")
               AssertColor(Color.White, CellColor(V, 4), "empty cell")
               ' A click frames the page in blue, as Form1's Selector.
               Click(V, 2)
               Assert.Equal(2, V.SelIndex)
               Dim Img As Bitmap = DirectCast(V.CanV.Image, Bitmap)
               AssertColor(Color.Blue, Img.GetPixel(V.CellRect(2).Left - 1, V.CellRect(2).Top + 10), "frame")
               AssertColor(V.CanV.BackColor, Img.GetPixel(V.CellRect(0).Left - 1, V.CellRect(0).Top + 10), "no frame")
               ' A double-click opens the editor on page 11; its OK comes back to this screen.
               Handler(V, "CanV_DoubleClick", EventArgs.Empty)
               Assert.Equal(11, SelPage)
               Assert.True(DlgEdit.Visible)
               Assert.False(V.Visible)
               DlgEdit.Pub1.PerformClick()
               Assert.True(V.Visible)
               Assert.Equal(1, V.ScB.Value)
               Assert.Equal(11, V.CellPage(2))
               Assert.Equal(2, V.SelIndex)
               ' Closing by the box keeps the instance and goes back to the main window.
               V.Close()
               Assert.False(V.IsDisposed)
               Assert.False(V.Visible)
               Assert.True(MainForm.Visible)
               Assert.Equal(0, WhichWindow)
           End Sub)
    End Sub

    <Fact>
    Public Sub A4ViewOfBookOneOpensTheF2Form()
        MakeBook(1, 12, 5)
        Ui(Sub()
               MainForm.mnuA4Vue.PerformClick()
               Assert.True(F2A4Vue.Visible)
               Assert.False(F1A4Vue.Visible)
               Assert.Equal(3, WhichWindow)
               Assert.Equal(2, F2A4Vue.ScB.Maximum)
               F2A4Vue.ScB.Value = 1
               Assert.Equal(5, F2A4Vue.CellPage(0))
               Assert.Equal(8, F2A4Vue.CellPage(3))
               Assert.Equal(0, F2A4Vue.CellPage(4))
               AssertColor(Color.Red, CellColor(F2A4Vue, 0), "page 5")
               MainForm.mnuNormal.PerformClick()
               Assert.False(F2A4Vue.Visible)
           End Sub)
    End Sub
End Class
