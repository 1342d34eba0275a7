' Holds two unrelated helpers that share no state. DosPath rewrites a path into a short, DOS-style
' form. DrawTeoBox outlines and fills a rounded rectangle on a supplied Graphics.
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D
Imports System.IO
Imports System.Math
Imports System.Xml.XPath
Imports System.Runtime.InteropServices

Partial Module Module1

    ''' <summary>
    ''' Splits the path after its first three characters into folders at each backslash. It shortens
    ''' each folder on its own and joins them again, always ending with a backslash. For example,
    ''' "C:\Program Files\App" gives "C:\Progra~1\App\".
    ''' </summary>
    Function DosPath(ByVal Path) As String
        Dim Root As String
        Dim Temp As String
        Dim Folders(50) As String 'Массив папок.
        ' The first three characters are copied as-is, so a drive root such as "C:\" is assumed.
        Root = Left(Path, 3)
        Dim PathCounter As Integer, I As Integer 'Вспомогательные переменные.
        Dim CalcPath As String = RTrim(Mid(Path, 4, Len(Path)))
        Dim Temp1 As Integer
        Dim TempStr As String
        Dim HadSpace As Boolean
        While CalcPath <> ""
            PathCounter = PathCounter + 1
            HadSpace = False
            ' Collects characters up to and including the next backslash; Folders starts at index
            ' 1.
            For Temp1 = 1 To Len(CalcPath)
                TempStr = ""
                Folders(PathCounter) = Folders(PathCounter) & Mid(CalcPath, Temp1, 1)
                If Right(Folders(PathCounter), 1) = "\" Then Exit For
            Next
            ' After Exit For, Temp1 points at the backslash; if none was found it is Len+1 and the
            ' remainder becomes empty.
            CalcPath = RTrim(Mid(CalcPath, Temp1 + 1, Len(CalcPath)))
            If Right(Folders(PathCounter), 1) = "\" Then Folders(PathCounter) = Left(Folders(PathCounter), Len(Folders(PathCounter)) - 1)
            ' Names over eight characters lose their spaces and keep six characters plus "~1";
            ' dots count as ordinary characters.
            If Len(Folders(PathCounter)) > 8 Then
                For Temp1 = 1 To Len(Folders(PathCounter))
                    TempStr = TempStr & Mid(Folders(PathCounter), Temp1, 1)
                    If Right(TempStr, 1) = " " Then
                        TempStr = Left(TempStr, Len(TempStr) - 1)
                    End If
                Next
                Folders(PathCounter) = Left(TempStr, 6) & "~1"
            Else
                For I = 1 To Len(Folders(PathCounter))
                    TempStr = TempStr & Mid(Folders(PathCounter), I, 1)
                    If Right(TempStr, 1) = " " Then
                        HadSpace = True
                        TempStr = Left(TempStr, Len(TempStr) - 1)
                    End If
                Next
                ' A name of eight or fewer characters changes only when it contained a space.
                If HadSpace Then
                    If Len(TempStr) > 6 Then
                        Folders(PathCounter) = Left(TempStr, 6) & "~1"
                    Else
                        Folders(PathCounter) = TempStr & "~1"
                    End If
                End If
            End If
            If CalcPath = "\" Or CalcPath = "" Then Exit While
        End While
        Temp = Root
        For I = 1 To PathCounter
            Temp = Temp & Folders(I) & "\"
        Next
        DosPath = Temp
    End Function

    '$METHOD$(Graphics g,int x0, int y0, int dx, int dy):
    '	Форма прямоугольника с закругленными краями.
    '$IN$:
    '	x0, y0 - левый верхний угол
    '	dx, dy - ширина и высота прямоугольника
    Public Sub DrawTeoBox(ByVal g As Graphics, ByVal x0 As Integer, ByVal y0 As Integer, ByVal dx As Integer, ByVal dy As Integer)
        ' The size is reduced by one so the right and bottom edges land inside the dx by dy area.
        dx = dx - 1
        dy = dy - 1
        ' Draws only when the 20% corner size exceeds one pixel, i.e. the decremented size is at
        ' least 6 and the original size at least 7.
        If 0.2F * dx > 1.0F And 0.2F * dy > 1.0F Then
            Using Path As New GraphicsPath
            Path.StartFigure()
            ' The corner ellipses are 20% of the size, so each arc has a 10% radius. The top edge
            ' comes from GraphicsPath joining consecutive arcs. For example, dx=101 gives 20-pixel
            ' corner boxes.
            Path.AddArc(New Rectangle(x0, y0, CInt(0.2F * dx), CInt(0.2F * dy)), 180, 90)
            Path.AddArc(New Rectangle(CInt(x0 + 0.8F * dx), y0, CInt(0.2F * dx), CInt(0.2F * dy)), 270, 90)
            Path.AddLine(New Point(x0 + dx, CInt(y0 + 0.1F * dy)), New Point(x0 + dx, CInt(y0 + 0.9F * dy)))
            Path.AddArc(New Rectangle(CInt(x0 + 0.8F * dx), CInt(y0 + 0.8F * dy), CInt(0.2F * dx), CInt(0.2F * dy)), 0, 90)
            Path.AddLine(New Point(CInt(x0 + 0.8F * dx), y0 + dy), New Point(CInt(x0 + 0.2F * dx), y0 + dy))
            Path.AddArc(New Rectangle(x0, CInt(y0 + 0.8F * dy), CInt(0.2F * dx), CInt(0.2F * dy)), 90, 90)
            Path.AddLine(New Point(x0, CInt(y0 + 0.8F * dy)), New Point(x0, CInt(y0 + 0.2F * dy)))
            Path.CloseFigure()

            ' Fills in light yellow first, then strokes a black outline over it.
            Using Fill As New SolidBrush(Color.FromArgb(255, 255, 110)), Outline As New Pen(Color.Black)
                g.FillPath(Fill, Path)
                g.DrawPath(Outline, Path)
            End Using
            End Using
        End If
    End Sub

End Module
