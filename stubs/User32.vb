' Stand-in for Windows' USER32 SendMessage as WinMB uses it (PrintText.vb): EM_FORMATRANGE, which
' draws the text of a RichTextBox, with its fonts, colours, sizes, offsets and alignment, word-
' wrapped into a rectangle of a device context. libUSER32.so (user32.c) hands the call here.
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Runtime.InteropServices
Imports System.Windows.Forms

Namespace USER32
    Public Class Messages
        Private Const EM_FORMATRANGE As Integer = &H400 + 57

        <StructLayout(LayoutKind.Sequential)>
        Private Structure FORMATRANGE
            Dim hdc As IntPtr
            Dim hdcTarget As IntPtr
            Dim Left, Top, Right, Bottom As Integer
            Dim PageLeft, PageTop, PageRight, PageBottom As Integer
            Dim cpMin, cpMax As Integer
        End Structure

        ' Characters of one word in one font, colour and offset; X is their place in the line, Ink
        ' their width without trailing spaces.
        Private Class Run
            Public Text As String
            Public Font As Font
            Public Color As Color
            Public Offset As Integer
            Public X, Width, Ink As Single
        End Class

        ''' <summary>
        ''' Returns, as the real message does, the index after the last character that fitted.
        ''' </summary>
        Public Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
            Dim Box As RichTextBox = TryCast(Control.FromHandle(hWnd), RichTextBox)
            ' Any message other than EM_FORMATRANGE, or a window that is not a RichTextBox of this
            ' program, gives 0 and does nothing, where Windows' SendMessage delivers any message
            ' to any window.
            If msg <> EM_FORMATRANGE Or Box Is Nothing Or lParam = IntPtr.Zero Then Return IntPtr.Zero
            Dim Fr As FORMATRANGE = CType(Marshal.PtrToStructure(lParam, GetType(FORMATRANGE)), FORMATRANGE)
            Dim Last As Integer = Math.Min(If(Fr.cpMax < 0, Integer.MaxValue, Fr.cpMax), Box.TextLength)
            Dim Start As Integer = Box.SelectionStart, Length As Integer = Box.SelectionLength
            Try
                ' hdcTarget, which the real message uses to lay out the text, is ignored: both the
                ' layout and the drawing use hdc.
                Using g As Graphics = Graphics.FromHdc(Fr.hdc)
                    Return New IntPtr(Draw(Box, g, Fr, Last, wParam <> IntPtr.Zero))
                End Using
            Finally
                Box.Select(Start, Length)
            End Try
        End Function

        Private Shared Function Draw(ByVal Box As RichTextBox, ByVal g As Graphics, ByVal Fr As FORMATRANGE, ByVal Last As Integer, ByVal Render As Boolean) As Integer
            ' Twips to device pixels.
            Dim Area As New RectangleF(Fr.Left * g.DpiX / 1440, Fr.Top * g.DpiY / 1440, (Fr.Right - Fr.Left) * g.DpiX / 1440, (Fr.Bottom - Fr.Top) * g.DpiY / 1440)
            Dim Text As String = Box.Text
            Dim Format As StringFormat = CType(StringFormat.GenericTypographic.Clone(), StringFormat)
            Format.FormatFlags = Format.FormatFlags Or StringFormatFlags.MeasureTrailingSpaces
            g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
            g.SetClip(Area)
            Dim y As Single = Area.Top
            Dim i As Integer = Fr.cpMin
            Do While i < Last
                ' One paragraph: up to the next line break.
                Dim ParaEnd As Integer = Text.IndexOf(ControlChars.Lf, i, Last - i)
                If ParaEnd < 0 Then ParaEnd = Last
                Box.Select(i, 1)
                Dim Align As HorizontalAlignment = Box.SelectionAlignment
                Dim Line As New List(Of Run), LineStart As Integer = i, x As Single = 0, LineInk As Single = 0
                Do
                    ' The next word with its trailing spaces.
                    Dim WordEnd As Integer = i
                    Do While WordEnd < ParaEnd AndAlso Text(WordEnd) <> " "c : WordEnd += 1 : Loop
                    Do While WordEnd < ParaEnd AndAlso Text(WordEnd) = " "c : WordEnd += 1 : Loop
                    Dim Word As List(Of Run) = Runs(Box, Text, g, Format, i, WordEnd)
                    Dim WordWidth As Single = 0, WordInk As Single = 0
                    For Each r As Run In Word
                        If r.Ink > 0 Then WordInk = WordWidth + r.Ink
                        WordWidth += r.Width
                    Next
                    ' A word wider than the area gets a line of its own and is clipped, where the
                    ' real control breaks it within the word; tabs, indents and line spacing of
                    ' the paragraph are not applied either.
                    If Line.Count > 0 And x + WordInk > Area.Width Or i >= ParaEnd Then
                        ' The line is full (or the paragraph ends): it is drawn if it fits.
                        If Line.Count = 0 Then Box.Select(Math.Min(i, Text.Length - 1), 1) : Line.Add(New Run With {.Text = "", .Font = Box.SelectionFont})
                        Dim Ascent As Single = 0, Height As Single = 0
                        For Each r As Run In Line
                            Ascent = Math.Max(Ascent, AscentOf(r.Font, g))
                            Height = Math.Max(Height, r.Font.GetHeight(g))
                        Next
                        If y + Height > Area.Bottom + 0.5 And y > Area.Top Then Return LineStart
                        Dim Left As Single = Area.Left
                        If Align = HorizontalAlignment.Center Then Left += (Area.Width - LineInk) / 2
                        If Align = HorizontalAlignment.Right Then Left += Area.Width - LineInk
                        If Render Then
                            For Each r As Run In Line
                                Using Brush As New SolidBrush(r.Color)
                                    g.DrawString(r.Text, r.Font, Brush, Left + r.X, y + Ascent - AscentOf(r.Font, g) - r.Offset, Format)
                                End Using
                            Next
                        End If
                        y += Height : Line.Clear() : x = 0 : LineInk = 0 : LineStart = i
                        If i >= ParaEnd Then Exit Do
                    End If
                    If WordInk > 0 Then LineInk = x + WordInk
                    For Each r As Run In Word
                        r.X = x : x += r.Width
                        Line.Add(r)
                    Next
                    i = WordEnd
                Loop
                i = ParaEnd + 1
            Loop
            Return Last
        End Function

        ' The characters From..To split where their font, colour or offset changes.
        Private Shared Function Runs(ByVal Box As RichTextBox, ByVal Text As String, ByVal g As Graphics, ByVal Format As StringFormat, ByVal From As Integer, ByVal [To] As Integer) As List(Of Run)
            Dim Result As New List(Of Run), r As Run = Nothing
            For k As Integer = From To [To] - 1
                Box.Select(k, 1)
                Dim f As Font = Box.SelectionFont, c As Color = Box.SelectionColor, o As Integer = Box.SelectionCharOffset
                If r Is Nothing OrElse Not (r.Font.Equals(f) And r.Color = c And r.Offset = o) Then
                    r = New Run With {.Text = "", .Font = f, .Color = c, .Offset = o}
                    Result.Add(r)
                End If
                r.Text &= Text(k)
            Next
            For Each r In Result
                r.Width = g.MeasureString(r.Text, r.Font, PointF.Empty, Format).Width
                If r.Text.Trim() <> "" Then r.Ink = g.MeasureString(r.Text.TrimEnd(" "c), r.Font, PointF.Empty, Format).Width
            Next
            Return Result
        End Function

        Private Shared Function AscentOf(ByVal f As Font, ByVal g As Graphics) As Single
            Return f.GetHeight(g) * f.FontFamily.GetCellAscent(f.Style) / f.FontFamily.GetLineSpacing(f.Style)
        End Function
    End Class
End Namespace
