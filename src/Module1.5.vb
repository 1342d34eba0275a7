' Two independent helpers with no shared state. The first builds a 16x16 two-colour image from one
' of forty template pictures on DataForm. The second returns the directory part of a path string.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System
Imports IWshRuntimeLibrary
Partial Module Module1
    ''' <summary>
    ''' Picks template DataForm.f0 to f39 by index, so index must be 0 to 39. Any other value leaves
    ''' Image as Nothing, and the first GetPixel call then fails. The template must also be at least
    ''' 16x16 pixels.
    ''' </summary>
    Public Function MakeColorMuster(ByVal index As Integer, ByVal c1 As Color, ByVal c2 As Color) As System.Drawing.Image
        Dim pb As New PictureBox
        Dim Image As Bitmap
        If index = 0 Then Image = CType(DataForm.f0.Image, Bitmap)
        If index = 1 Then Image = CType(DataForm.f1.Image, Bitmap)
        If index = 2 Then Image = CType(DataForm.f2.Image, Bitmap)
        If index = 3 Then Image = CType(DataForm.f3.Image, Bitmap)
        If index = 4 Then Image = CType(DataForm.f4.Image, Bitmap)
        If index = 5 Then Image = CType(DataForm.f5.Image, Bitmap)
        If index = 6 Then Image = CType(DataForm.f6.Image, Bitmap)
        If index = 7 Then Image = CType(DataForm.f7.Image, Bitmap)
        If index = 8 Then Image = CType(DataForm.f8.Image, Bitmap)
        If index = 9 Then Image = CType(DataForm.f9.Image, Bitmap)
        If index = 10 Then Image = CType(DataForm.f10.Image, Bitmap)
        If index = 11 Then Image = CType(DataForm.f11.Image, Bitmap)
        If index = 12 Then Image = CType(DataForm.f12.Image, Bitmap)
        If index = 13 Then Image = CType(DataForm.f13.Image, Bitmap)
        If index = 14 Then Image = CType(DataForm.f14.Image, Bitmap)
        If index = 15 Then Image = CType(DataForm.f15.Image, Bitmap)
        If index = 16 Then Image = CType(DataForm.f16.Image, Bitmap)
        If index = 17 Then Image = CType(DataForm.f17.Image, Bitmap)
        If index = 18 Then Image = CType(DataForm.f18.Image, Bitmap)
        If index = 19 Then Image = CType(DataForm.f19.Image, Bitmap)
        If index = 20 Then Image = CType(DataForm.f20.Image, Bitmap)
        If index = 21 Then Image = CType(DataForm.f21.Image, Bitmap)
        If index = 22 Then Image = CType(DataForm.f22.Image, Bitmap)
        If index = 23 Then Image = CType(DataForm.f23.Image, Bitmap)
        If index = 24 Then Image = CType(DataForm.f24.Image, Bitmap)
        If index = 25 Then Image = CType(DataForm.f25.Image, Bitmap)
        If index = 26 Then Image = CType(DataForm.f26.Image, Bitmap)
        If index = 27 Then Image = CType(DataForm.f27.Image, Bitmap)
        If index = 28 Then Image = CType(DataForm.f28.Image, Bitmap)
        If index = 29 Then Image = CType(DataForm.f29.Image, Bitmap)
        If index = 30 Then Image = CType(DataForm.f30.Image, Bitmap)
        If index = 31 Then Image = CType(DataForm.f31.Image, Bitmap)
        If index = 32 Then Image = CType(DataForm.f32.Image, Bitmap)
        If index = 33 Then Image = CType(DataForm.f33.Image, Bitmap)
        If index = 34 Then Image = CType(DataForm.f34.Image, Bitmap)
        If index = 35 Then Image = CType(DataForm.f35.Image, Bitmap)
        If index = 36 Then Image = CType(DataForm.f36.Image, Bitmap)
        If index = 37 Then Image = CType(DataForm.f37.Image, Bitmap)
        If index = 38 Then Image = CType(DataForm.f38.Image, Bitmap)
        If index = 39 Then Image = CType(DataForm.f39.Image, Bitmap)

        Dim imageToDraw As New Bitmap(16, 16)
        pb.Image = imageToDraw
        ' The result is drawn into a new 16x16 bitmap built from pb.Image, so the DataForm
        ' template itself is never modified.
        imageToDraw = New Bitmap(pb.Image)
        Dim x, y As Integer
        For x = 0 To 15
            For y = 0 To 15
                ' The match is on the exact ARGB value. Only opaque pure black becomes c1; dark
                ' grey or semi-transparent black pixels get c2.
                Dim zg = Image.GetPixel(x, y).ToArgb()
                If zg = Color.Black.ToArgb Then
                    imageToDraw.SetPixel(x, y, c1)
                Else
                    imageToDraw.SetPixel(x, y, c2)
                End If
            Next
        Next
        Return imageToDraw
    End Function
    ''' <summary>
    ''' Returns s up to and including its last backslash or slash, so "C:\dir\file.txt" gives "C:\dir\".
    ''' </summary>
    Public Function GetPath(ByVal s As String) As String
        ' p walks from the last character back to the first, using the 1-based Mid.
        Dim p As Integer = VB.Len(s)
        While p >= 1
            If VB.Mid(s, p, 1) = "\" Or VB.Mid(s, p, 1) = "/" Then
                GetPath = VB.Left(s, p)
                ' Setting p to 0 and then decrementing leaves it at -1, which ends the loop and
                ' skips the fallback below. For example, with "a/b", p=3 sees "b", p=2 finds "/",
                ' the result is "a/", and p ends at -1.
                p = 0
            End If
            p = p - 1
        End While
        ' p ends at exactly 0 only when no separator was found or s is empty. The whole string is
        ' then returned, so "file.txt" gives "file.txt".
        If p = 0 Then
            GetPath = s
        End If
    End Function
End Module
