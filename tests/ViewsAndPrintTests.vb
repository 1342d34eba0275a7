Imports System.IO
Imports System.Reflection
Imports System.Drawing.Printing

' The fifteen page views and printing.
Public Class ViewsAndPrintTests
    Private Shared ReadOnly Tints As Color() = {Color.Red, Color.Lime, Color.Blue, Color.Yellow, Color.Magenta, Color.Cyan}

    ' Back to the main window, then a book of the format (WhatMiniBook) with the given pages;
    ' the pages named in Marked (1-based) get a picture object filling the page in Tints(i).
    Private Shared Sub MakeBook(ByVal Book As Integer, ByVal Pages As Integer, ByVal ParamArray Marked As Integer())
        Ui(Sub()
               ' Normal view comes first, so each test starts from the main window whatever view
               ' an earlier test left visible; the A4 test shows this click hides a view form.
               MainForm.mnuNormal.PerformClick()
               WhatMiniBook = Book
               MaxPage = Pages
               DrawBackground = False
               ' Called after WhatMiniBook is set and before MaxPrWidth and MaxPrHeight are read
               ' below, so the picture size follows the chosen format.
               SetupWidthHeight()
               ' All 24 pages and all 100 object slots are cleared regardless of Pages, so pages
               ' past MaxPage stay blank; the print test relies on this for pages 21 to 24.
               For p As Integer = 0 To 23
                   Header(p) = "" : Footer(p) = ""
                   For ob As Integer = 0 To 99
                       ObjIs(p, ob) = 0
                   Next
               Next
               For i As Integer = 0 To Marked.Length - 1
                   ' Marked is 1-based; with MakeBook(0, 12, 1, 3, 7, 12), page 1 (p = 0) gets
                   ' Red, page 3 Lime, page 7 Blue and page 12 Yellow.
                   Dim p As Integer = Marked(i) - 1
                   Dim b As New Bitmap(8, 8)
                   Graphics.FromImage(b).Clear(Tints(i))
                   ' The file name is built from 100 * p, so page 3 (p = 2) is written as
                   ' PMB200.bmp.
                   b.Save(Path.Combine(Home, "MiniBook files", "MBtemp", "PMB" & (100 * p) & ".bmp"))
                   b.Dispose()
                   ObjIs(p, 0) = 1 : ObjDt(p, 0) = "0" : Suffix(p, 0) = ".bmp"
                   ' The object spans from 0,0 to MaxPrWidth,MaxPrHeight, so the whole page shows
                   ' the tint and any cell centre can be sampled.
                   ObjX0(p, 0) = 0 : ObjY0(p, 0) = 0 : ObjX1(p, 0) = MaxPrWidth : ObjY1(p, 0) = MaxPrHeight
               Next
               ' Every page is redrawn after all objects are set, and InitMain runs last on that
               ' state.
               For p As Integer = 0 To 23
                   Draw2Pict(p)
               Next
               ModuleInit.InitMain()
           End Sub)
    End Sub

    Private Shared Function CellColor(ByVal V As FrmPageVue, ByVal c As Integer) As Color
        ' Samples the centre pixel of cell c on the canvas image; a cell at (10,20) sized 40x60 is
        ' read at (30,50).
        Dim r As Rectangle = V.CellRect(c)
        Return DirectCast(V.CanV.Image, Bitmap).GetPixel(r.Left + r.Width \ 2, r.Top + r.Height \ 2)
    End Function

    Private Shared Sub AssertColor(ByVal Expected As Color, ByVal Actual As Color, ByVal What As String)
        ' ARGB values are compared because Color equality also weighs the known-colour name, so a
        ' pixel read by GetPixel never equals Color.Red even with the same ARGB.
        Assert.True(Expected.ToArgb() = Actual.ToArgb(), What & ": " & Actual.ToString())
    End Sub

    Private Shared Sub Handler(ByVal V As FrmPageVue, ByVal Name As String, ByVal e As EventArgs)
        ' Finds the form's non-public instance handler by name and invokes it with CanV as sender,
        ' standing in for a real input event; a wrong name makes GetMethod return Nothing and the
        ' Invoke call fail.
        GetType(FrmPageVue).GetMethod(Name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(V, New Object() {V.CanV, e})
    End Sub

    Private Shared Sub Click(ByVal V As FrmPageVue, ByVal c As Integer)
        Dim r As Rectangle = V.CellRect(c)
        ' The press lands five pixels inside the cell's top-left corner, so it falls within cell
        ' c.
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
               ' A maximum of 0 means all twelve cells fit without scrolling.
               Assert.Equal(0, V.ScB.Maximum)
               For c As Integer = 0 To 11
                   Assert.Equal(c + 1, V.CellPage(c))
               Next
               ' Front side: pages 1-6, two a row; back side: pages 7-12 right of it.
               Assert.Equal(V.CellRect(0).Top, V.CellRect(1).Top)
               Assert.True(V.CellRect(1).Left > V.CellRect(0).Right)
               ' Cells 0, 2 and 4 form the front's left column, while cell 6 shares cell 0's top
               ' row beyond cell 1.
               Assert.True(V.CellRect(2).Top > V.CellRect(0).Bottom)
               Assert.Equal(V.CellRect(0).Left, V.CellRect(4).Left)
               Assert.Equal(V.CellRect(0).Top, V.CellRect(6).Top)
               Assert.True(V.CellRect(6).Left > V.CellRect(1).Right)
               Assert.Equal(V.CellRect(5).Top, V.CellRect(11).Top)
               AssertColor(Color.Red, CellColor(V, 0), "page 1")
               ' Page 2 was not marked, so its cell samples white.
               AssertColor(Color.White, CellColor(V, 1), "page 2")
               AssertColor(Color.Lime, CellColor(V, 2), "page 3")
               AssertColor(Color.Blue, CellColor(V, 6), "page 7")
               AssertColor(Color.Yellow, CellColor(V, 11), "page 12")
               ' View > print again keeps the view.
               MainForm.mnuPrintVue.PerformClick()
               Assert.True(V.Visible)
               ' The view's menu is the main window's: View > normal goes back.
               Assert.NotNull(V.Menu)
               ' Index 2 then 0 picks the first item of the third top-level menu, the normal view;
               ' reordering the menu changes what this click does.
               V.Menu.MenuItems(2).MenuItems(0).PerformClick()
               Assert.False(V.Visible)
               Assert.True(MainForm.Visible)
               ' WhichWindow reads 0 for the main window here, 2 in the print view and 3 in the A4
               ' view.
               Assert.Equal(0, WhichWindow)
           End Sub)
    End Sub

    <Fact>
    Public Sub GlobalViewScrollsSelectsEditsAndHidesOnClose()
        ' Format 2, twelve pages, Red on page 2 and Lime on page 12.
        MakeBook(2, 12, 2, 12)
        Ui(Sub()
               MainForm.mnuGlobalVue.PerformClick()
               Dim V As FrmPageVue = F1GlobalVue
               ' The second click must leave the already open view visible.
               MainForm.mnuGlobalVue.PerformClick()
               Assert.True(V.Visible)
               ' Eight cells a screen, one page apart, so a scroll step moves eight pages: value 0
               ' shows 1 to 8, value 1 shows 9 to 16.
               Assert.Equal(1, V.ScB.Maximum)
               Assert.Equal(8, V.CellPage(7))
               AssertColor(Color.Red, CellColor(V, 1), "page 2")
               ' Four a row, in page order.
               Assert.Equal(V.CellRect(0).Top, V.CellRect(3).Top)
               Assert.True(V.CellRect(4).Top > V.CellRect(0).Bottom)
               V.ScB.Value = 1
               Assert.Equal(9, V.CellPage(0))
               Assert.Equal(12, V.CellPage(3))
               ' Cells past MaxPage report page 0 and are drawn empty.
               Assert.Equal(0, V.CellPage(4))
               AssertColor(Color.Lime, CellColor(V, 3), "page 12")
               AssertColor(Color.White, CellColor(V, 4), "empty cell")
               ' A click frames the page in blue, as Form1's Selector.
               Click(V, 2)
               Assert.Equal(2, V.SelIndex)
               Dim Img As Bitmap = DirectCast(V.CanV.Image, Bitmap)
               ' The pixel just left of cell 2 is the blue frame, while the same spot beside
               ' unselected cell 0 keeps the canvas background.
               AssertColor(Color.Blue, Img.GetPixel(V.CellRect(2).Left - 1, V.CellRect(2).Top + 10), "frame")
               AssertColor(V.CanV.BackColor, Img.GetPixel(V.CellRect(0).Left - 1, V.CellRect(0).Top + 10), "no frame")
               ' A double-click opens the editor on page 11; its OK comes back to this screen.
               Handler(V, "CanV_DoubleClick", EventArgs.Empty)
               ' Cell 2 at scroll value 1 holds page 9 + 2 = 11.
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
        ' Format 1, twelve pages, Red on page 5.
        MakeBook(1, 12, 5)
        Ui(Sub()
               MainForm.mnuA4Vue.PerformClick()
               MainForm.mnuA4Vue.PerformClick()
               Assert.True(F2A4Vue.Visible)
               ' For format 1 the A4 view is the F2 form, while F1A4Vue stays hidden.
               Assert.False(F1A4Vue.Visible)
               Assert.Equal(3, WhichWindow)
               ' Four cells a step: value 0 shows pages 1 to 4, 1 shows 5 to 8, 2 shows 9 to 12,
               ' and cells beyond the fourth report 0.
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

    ' File > Print with the dialog answered by Answer; returns the printed pages (front and back
    ' of each sheet, in order) from a PreviewPrintController.
    Private Shared Function PrintPages(ByVal Answer As Action) As List(Of Bitmap)
        Dim Pages As New List(Of Bitmap)
        ' A PreviewPrintController renders pages to images instead of a printer; at EndPrint each
        ' image is copied into a new Bitmap held by the list.
        Dim Controller As New PreviewPrintController
        Dim Keep As PrintEventHandler = Sub(s, e)
                                            For Each Info As PreviewPageInfo In Controller.GetPreviewPageInfo()
                                                Pages.Add(New Bitmap(Info.Image))
                                            Next
                                        End Sub
        ' Each page overwrites PrintedMargins, so the last page's margin bounds are kept and
        ' SideColor applies them to every page.
        Dim Margins As PrintPageEventHandler = Sub(s, e) PrintedMargins = e.MarginBounds
        Ui(Sub()
               ' Handlers are attached before printing and removed afterwards, so repeated calls
               ' do not stack handlers and collect pages twice.
               MainForm.PrintDoc.PrintController = Controller
               AddHandler MainForm.PrintDoc.EndPrint, Keep
               AddHandler MainForm.PrintDoc.PrintPage, Margins
           End Sub)
        ' The click is begun rather than awaited, since the dialog it opens is answered from here
        ' before the print finishes; UiEnd then waits for it.
        Dim Step_ As IAsyncResult = UiBegin(Sub() MainForm.mnuPrint.PerformClick())
        WaitUntil(Function() Ui(Function() DlgDruckenF0.Visible))
        ' Xvfb has no window manager to activate the dialog; raise Activated as focusing it does.
        Ui(Sub() GetType(Form).GetMethod("OnActivated", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(DlgDruckenF0, New Object() {EventArgs.Empty}))
        Ui(Answer)
        UiEnd(Step_)
        Ui(Sub()
               RemoveHandler MainForm.PrintDoc.EndPrint, Keep
               RemoveHandler MainForm.PrintDoc.PrintPage, Margins
           End Sub)
        Return Pages
    End Function

    ''' <summary>
    ''' Shared between PrintPages and SideColor: SideColor is only meaningful after a PrintPages
    ''' call has set it.
    ''' </summary>
    Private Shared PrintedMargins As Rectangle

    ' Colour at the centre of the sheet-side cell (col 0-1, row) of an F0 printed page.
    Private Shared Function SideColor(ByVal Page As Bitmap, ByVal col As Integer, ByVal row As Integer) As Color
        Dim mb As Rectangle = PrintedMargins
        ' A 540 by 729 layout, two cells 270 wide and three rows 243 high, is scaled into the
        ' margins keeping its aspect; with margins 720x1000, k = 1.333 and col 1, row 2 is read at
        ' left + 540, top + 809.
        Dim k As Single = Math.Min(mb.Width / 540, mb.Height / 729)
        Return Page.GetPixel(CInt(mb.Left + k * (col * 270 + 135)), CInt(mb.Top + k * (row * 243 + 121)))
    End Function

    <Fact>
    Public Sub PrintingAllSheetsPutsEachPageInItsCellFrontAndBack()
        ' Six tints go to pages 1, 6, 7, 12, 13 and 20; footer slot 1 belongs to page 2.
        MakeBook(0, 20, 1, 6, 7, 12, 13, 20)
        Ui(Sub()
               Footer(1) = "MiniBook #"
               FooterF(1) = 1
           End Sub)
        ' Neither side chosen: both print.
        Dim Pages As List(Of Bitmap) = PrintPages(Sub()
                                                      DlgDruckenF0.RobRV0.Checked = False
                                                      DlgDruckenF0.RobRV1.Checked = False
                                                      DlgDruckenF0.EdfCopies.Text = "1"
                                                      Assert.Equal(3, DlgDruckenF0.BvBFeuille.Items.Count)
                                                      DlgDruckenF0.BvBFeuille.SelectedIndex = 2
                                                      DlgDruckenF0.CmdOk.PerformClick()
                                                  End Sub)
        ' Twenty pages at twelve a sheet need two sheets, each giving a front and a back image, so
        ' four pages.
        Assert.Equal(4, Pages.Count)
        AssertColor(Color.Red, SideColor(Pages(0), 0, 0), "sheet 1 front, page 1")
        AssertColor(Color.White, SideColor(Pages(0), 1, 0), "sheet 1 front, page 2")
        ' The front fills two a row, so page 6 lies at column 1, row 2.
        AssertColor(Color.Lime, SideColor(Pages(0), 1, 2), "sheet 1 front, page 6")
        ' Page 2's footer lies at the foot of its cell (DrawHF with the cell's offset).
        Dim k As Single = Math.Min(PrintedMargins.Width / 540, PrintedMargins.Height / 729)
        Dim Ink As Integer = 0
        ' Scans the lower 23 layout units of page 2's cell; page 2 has no picture, so pixels with
        ' red below 128 can only come from footer text.
        For x As Integer = PrintedMargins.Left + CInt(k * 270) To PrintedMargins.Left + CInt(k * 540) - 1
            For y As Integer = PrintedMargins.Top + CInt(k * 220) To PrintedMargins.Top + CInt(k * 243) - 1
                If Pages(0).GetPixel(x, y).R < 128 Then Ink += 1
            Next
        Next
        Assert.True(Ink > 20, "footer ink " & Ink)
        ' The back side uses the same layout for pages 7 to 12.
        AssertColor(Color.Blue, SideColor(Pages(1), 0, 0), "sheet 1 back, page 7")
        AssertColor(Color.Yellow, SideColor(Pages(1), 1, 2), "sheet 1 back, page 12")
        AssertColor(Color.Magenta, SideColor(Pages(2), 0, 0), "sheet 2 front, page 13")
        AssertColor(Color.Cyan, SideColor(Pages(3), 1, 0), "sheet 2 back, page 20")
        ' Pages 21-24 are past MaxPage: their cells stay blank.
        AssertColor(Color.White, SideColor(Pages(3), 0, 1), "page 21")
        AssertColor(Color.White, SideColor(Pages(3), 1, 2), "page 24")
    End Sub

    <Fact>
    Public Sub SheetChoiceSideCopiesAndCancel()
        ' Red on page 1, Lime on 13, Blue on 7.
        MakeBook(0, 20, 1, 13, 7)
        ' The dialog starts at the front page: two copies of sheet 2's front.
        Dim Pages As List(Of Bitmap) = PrintPages(Sub()
                                                      ' Front side, sheet index 1, two copies: both images
                                                      ' show page 13 in the top-left cell.
                                                      DlgDruckenF0.RobRV0.Checked = True
                                                      DlgDruckenF0.BvBFeuille.SelectedIndex = 1
                                                      DlgDruckenF0.EdfCopies.Text = "2"
                                                      DlgDruckenF0.CmdOk.PerformClick()
                                                  End Sub)
        Assert.Equal(2, Pages.Count)
        AssertColor(Color.Lime, SideColor(Pages(0), 0, 0), "copy 1, page 13")
        AssertColor(Color.Lime, SideColor(Pages(1), 0, 0), "copy 2, page 13")
        ' The back page of sheet 1 alone.
        Pages = PrintPages(Sub()
                               DlgDruckenF0.RobRV1.Checked = True
                               DlgDruckenF0.EdfCopies.Text = "1"
                               DlgDruckenF0.BvBFeuille.SelectedIndex = 0
                               DlgDruckenF0.CmdOk.PerformClick()
                           End Sub)
        Assert.Equal(1, Pages.Count)
        AssertColor(Color.Blue, SideColor(Pages(0), 0, 0), "page 7")
        ' PuB1 cancels the dialog and no page is captured.
        Pages = PrintPages(Sub() DlgDruckenF0.PuB1.PerformClick())
        Assert.Empty(Pages)
    End Sub

    <Fact>
    Public Sub PageSetupSetsOrientationAndMarginsByFormat()
        ' Format 1 first, then 0, so settings from one format do not carry over to the next.
        For Each Book As Integer In {1, 0}
            MakeBook(Book, 8)
            Dim Step_ As IAsyncResult = UiBegin(Sub() MainForm.mnuPageSetup.PerformClick())
            WaitUntil(Function() Ui(Function() Application.OpenForms.Cast(Of Form)().Any(Function(f) f.Text = "Page Setup")))
            ' The Page Setup dialog is found by its title and cancelled; the settings are asserted
            ' anyway, so they are set whatever the answer.
            Ui(Sub() Application.OpenForms.Cast(Of Form)().First(Function(f) f.Text = "Page Setup").CancelButton.PerformClick())
            UiEnd(Step_)
            Dim ps As PageSettings = Ui(Function() MainForm.PrintDoc.DefaultPageSettings)
            ' Format 1 gives landscape with left margin 3 and bottom 1; format 0 gives portrait
            ' with left 1 and bottom 3.
            Assert.Equal(Book = 1, ps.Landscape)
            Assert.Equal(If(Book = 1, 3, 1), ps.Margins.Left)
            Assert.Equal(If(Book = 1, 1, 3), ps.Margins.Bottom)
        Next
    End Sub
End Class
