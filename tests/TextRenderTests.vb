Imports System.IO
Imports System.Reflection

' Text objects reach the page images and the bitmap editor's picture through
' PrintText.PrintText2Bitmap (USER32's EM_FORMATRANGE, stubs/User32.vb).
Public Class TextRenderTests
    Private Const Page As Integer = 5

    ' A text dropped on the page from another program (MainExDrop) becomes text object Slot:
    ' an RTF file PMB<100*page+slot> and ObjIs 2. It is then placed in Box.
    Private Sub DropText(ByVal Slot As Integer, ByVal Box As Rectangle, ByVal Rtf As String, ByVal Text As String)
        Dim Data As New DataObject()
        Data.SetData(DataFormats.Rtf, Rtf)
        Data.SetData(DataFormats.Text, Text)
        MainExDrop(Page, New DragEventArgs(Data, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
        Assert.Equal(2, ObjIs(Page, Slot))
        ObjX0(Page, Slot) = Box.Left : ObjY0(Page, Slot) = Box.Top
        ObjX1(Page, Slot) = Box.Right : ObjY1(Page, Slot) = Box.Bottom
    End Sub

    Private Shared Function Rtf(ByVal Font As String, ByVal HalfPoints As Integer, ByVal C As Color, ByVal Text As String) As String
        Return "{\rtf1\ansi{\fonttbl{\f0\fnil " & Font & ";}}{\colortbl;\red" & C.R & "\green" & C.G & "\blue" & C.B & ";}\pard\f0\fs" & HalfPoints & "\cf1 " & Text & "\par}"
    End Function

    Private Sub ClearPage()
        For Slot As Integer = 0 To 99 : ObjIs(Page, Slot) = 0 : Next
        Header(Page) = "" : Footer(Page) = ""
        DrawBackground = False
    End Sub

    Private Function Thumbnail() As Bitmap
        Using Saved As New Bitmap(Path.Combine(Home, "MiniBook files", "MBtemp", "ThumB" & Page & ".bmp"))
            Return New Bitmap(Saved)
        End Using
    End Function

    ' The bounds of the pixels near colour C (Empty when there is none).
    Private Shared Function Ink(ByVal Bmp As Bitmap, ByVal C As Color) As Rectangle
        Dim Found As Rectangle = Rectangle.Empty
        For y As Integer = 0 To Bmp.Height - 1
            For x As Integer = 0 To Bmp.Width - 1
                Dim P As Color = Bmp.GetPixel(x, y)
                If P.A > 0 And Math.Abs(CInt(P.R) - C.R) < 40 And Math.Abs(CInt(P.G) - C.G) < 40 And Math.Abs(CInt(P.B) - C.B) < 40 Then
                    Found = If(Found.IsEmpty, New Rectangle(x, y, 1, 1), Rectangle.Union(Found, New Rectangle(x, y, 1, 1)))
                End If
            Next
        Next
        Return Found
    End Function

    <Fact>
    Public Sub TwoTextsShowInTheirFontsAndColoursInsideTheirBoxes()
        Dim RedBox As New Rectangle(10, 30, 150, 110), BlueBox As New Rectangle(40, 170, 180, 50)
        Dim Thumb As Bitmap = Ui(Function()
                                     ClearPage()
                                     DropText(0, RedBox, Rtf("DejaVu Serif", 32, Color.Red, "\b Red words wrap over lines"), "Red words wrap over lines")
                                     ' The drop has drawn the page already, with the text in its colour.
                                     Assert.False(Ink(Thumbnail(), Color.Red).IsEmpty, "dropped text not red")
                                     DropText(1, BlueBox, Rtf("DejaVu Sans Mono", 20, Color.Blue, "Blue text"), "Blue text")
                                     Draw2Pict(Page)
                                     Return Thumbnail()
                                 End Function)
        Dim Red As Rectangle = Ink(Thumb, Color.Red), Blue As Rectangle = Ink(Thumb, Color.Blue)
        Assert.False(Red.IsEmpty, "no red text") : Assert.False(Blue.IsEmpty, "no blue text")
        ' Drawobject draws an object from its own corner (DrawText's other callers add 2 px).
        RedBox.Inflate(2, 2) : BlueBox.Inflate(2, 2)
        Assert.True(RedBox.Contains(Red), Red.ToString())
        Assert.True(BlueBox.Contains(Blue), Blue.ToString())
        ' The 16 pt words wrap onto three lines of the 150 px box; the 10 pt line is one short line.
        Assert.InRange(Red.Height, 60, 110)
        Assert.InRange(Blue.Height, 8, 16)
        Assert.InRange(Blue.Width, 50, 100)
    End Sub

    <Fact>
    Public Sub AnEmptyTextDrawsNothing()
        Dim Thumb As Bitmap = Ui(Function()
                                     ClearPage()
                                     DropText(0, New Rectangle(10, 30, 150, 110), Rtf("DejaVu Serif", 32, Color.Red, ""), "")
                                     Draw2Pict(Page)
                                     Return Thumbnail()
                                 End Function)
        For y As Integer = 0 To Thumb.Height - 1
            For x As Integer = 0 To Thumb.Width - 1
                Assert.Equal(Color.White.ToArgb(), Thumb.GetPixel(x, y).ToArgb())
            Next
        Next
    End Sub

    <Fact>
    Public Sub TheBitmapEditorsTextToolPutsTheTextIntoThePicture()
        Dim Picture As Bitmap = Ui(Function()
                                       Dim Blank As New Bitmap(240, 160)
                                       Graphics.FromImage(Blank).Clear(Color.White)
                                       DlgEdit.InitDlgBitmap(Blank)
                                       Dim Click As MethodInfo = GetType(ToolBar).GetMethod("OnButtonClick", BindingFlags.NonPublic Or BindingFlags.Instance)
                                       ' The text tool (button 1) opens the text box; BvbBitText places the text as
                                       ' a floating selection; the select tool (button 0) stamps it.
                                       Click.Invoke(DlgBitmap.TBbitmap, {New ToolBarButtonClickEventArgs(DlgBitmap.TBbitmap.Buttons(1))})
                                       DlgBitmap.WstBitmap.Text = "Green"
                                       DlgBitmap.WstBitmap.SelectAll()
                                       DlgBitmap.WstBitmap.SelectionFont = New Font("DejaVu Sans", 20, FontStyle.Bold)
                                       DlgBitmap.WstBitmap.SelectionColor = Color.Green
                                       DlgBitmap.BvbBitText.PerformClick()
                                       Click.Invoke(DlgBitmap.TBbitmap, {New ToolBarButtonClickEventArgs(DlgBitmap.TBbitmap.Buttons(0))})
                                       Dim Result As New Bitmap(DlgBitmap.BckBit)
                                       DlgBitmap.Hide()
                                       Return Result
                                   End Function)
        Dim Green As Rectangle = Ink(Picture, Color.Green)
        Assert.False(Green.IsEmpty, "no green text")
        ' Stamped 4 px in from the corner, one line of 20 pt text.
        Assert.InRange(Green.Left, 4, 10)
        Assert.InRange(Green.Top, 4, 14)
        Assert.InRange(Green.Height, 12, 30)
    End Sub

    ' For the printer, DrawText renders each character of a text at five times its size, once.
    <Fact>
    Public Sub PrintedTextEnlargesEveryCharacterOnce()
        Dim Sizes As Single() = Ui(Function()
                                       Dim Text As String = Path.Combine(Home, "print.rtf")
                                       File.WriteAllText(Text, Rtf("DejaVu Sans", 56, Color.Black, "ONE 15"))
                                       Print2Printer = True
                                       Try
                                           DrawText(Graphics.FromImage(New Bitmap(200, 100)), Text, 0, 0, 200, 100)
                                       Finally
                                           Print2Printer = False
                                       End Try
                                       Return Enumerable.Range(0, 6).Select(Function(i)
                                                                                MainForm.EdFM.Select(i, 1)
                                                                                Return MainForm.EdFM.SelectionFont.Size
                                                                            End Function).ToArray()
                                   End Function)
        Assert.Equal({140.0F, 140.0F, 140.0F, 140.0F, 140.0F, 140.0F}, Sizes)
    End Sub
End Class
