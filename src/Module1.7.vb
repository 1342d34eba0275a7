' Parses comma-separated parameter strings for vector, polygon and text items into shared
' module-level drawing state: pen size, inner and outer colors, palette flags, and pattern and
' gradient numbers. A pattern number selects one of the tile images on DataForm through
' MusterImage, and FillPicture tiles that image over the shared bitmaps VectPiMuster or
' VectPoMuster. The parse routines must run before anything reads these globals. RedefineVect
' writes the state back into VectDef in the same field order that GetGlobalVectParameters reads,
' ending with the "*," marker that turns on the pattern fields.
Partial Module Module1

#Region "Globale Variablen"

#End Region

 

#Region "Vektor-Dateien parsen"
    ''' <summary>
    ''' Maps index 0 to 23 onto DataForm.M0 to M23. For any other index no branch assigns the
    ''' result, so the function returns Nothing.
    ''' </summary>
    Function MusterImage(ByVal index As Integer) As Image
        If index = 0 Then MusterImage = DataForm.M0.Image
        If index = 1 Then MusterImage = DataForm.M1.Image
        If index = 2 Then MusterImage = DataForm.M2.Image
        If index = 3 Then MusterImage = DataForm.M3.Image
        If index = 4 Then MusterImage = DataForm.M4.Image
        If index = 5 Then MusterImage = DataForm.M5.Image
        If index = 6 Then MusterImage = DataForm.M6.Image
        If index = 7 Then MusterImage = DataForm.M7.Image
        If index = 8 Then MusterImage = DataForm.M8.Image
        If index = 9 Then MusterImage = DataForm.M9.Image
        If index = 10 Then MusterImage = DataForm.M10.Image
        If index = 11 Then MusterImage = DataForm.M11.Image
        If index = 12 Then MusterImage = DataForm.M12.Image
        If index = 13 Then MusterImage = DataForm.M13.Image
        If index = 14 Then MusterImage = DataForm.M14.Image
        If index = 15 Then MusterImage = DataForm.M15.Image
        If index = 16 Then MusterImage = DataForm.M16.Image
        If index = 17 Then MusterImage = DataForm.M17.Image
        If index = 18 Then MusterImage = DataForm.M18.Image
        If index = 19 Then MusterImage = DataForm.M19.Image
        If index = 20 Then MusterImage = DataForm.M20.Image
        If index = 21 Then MusterImage = DataForm.M21.Image
        If index = 22 Then MusterImage = DataForm.M22.Image
        If index = 23 Then MusterImage = DataForm.M23.Image
    End Function

    Function FillPicture(ByVal PictToFill As Image, ByVal Muster As Image) As Image
        Dim fig As Graphics = Graphics.FromImage(PictToFill)
        Dim i As Integer
        Dim j As Integer
        ' Steps one tile at a time, so a 100-pixel-wide picture with a 32-pixel tile draws at x =
        ' 0, 32, 64 and 96. The last tile runs past the edge and is clipped. The tile must have a
        ' positive width and height for the loops to advance.
        For i = 0 To PictToFill.Width - 1 Step Muster.Width
            For j = 0 To PictToFill.Height - 1 Step Muster.Height
                fig.DrawImage(Muster, New Rectangle(i, j, Muster.Width, Muster.Height))
            Next
        Next
        fig.Dispose()
        ' Returns the same image it drew into. The callers ignore the return value and rely on the
        ' bitmap having been changed in place.
        FillPicture = PictToFill
    End Function

    Sub GetGlobalVectParameters(ByVal s As String) 'setzt globale Varablen
        'PenSize,R-val,G-val,B-val,colorPal,R-val,G-val,B-val,colorPal,R-val,G-val,B-val,Gradiens
        PenSize = Val(nthfield(s, 1))
        InColor = Color.FromArgb(Val(nthfield(s, 2)), Val(nthfield(s, 3)), Val(nthfield(s, 4)))
        InPal = Val(nthfield(s, 5))
        OutColor = Color.FromArgb(CInt(Val(nthfield(s, 6))), CInt(Val(nthfield(s, 7))), CInt(Val(nthfield(s, 8))))
        OutPal = Val(nthfield(s, 9))
        InColorPal = Color.FromArgb(CInt(Val(nthfield(s, 10))), CInt(Val(nthfield(s, 11))), CInt(Val(nthfield(s, 12))))
        OutColorPal = Color.FromArgb(CInt(Val(nthfield(s, 13))), CInt(Val(nthfield(s, 14))), CInt(Val(nthfield(s, 15))))
        ' The defaults mean no pattern and gradient -1. They stay in force unless the string ends
        ' with the "*," marker.
        VectiMuster = 0
        VectiGrad = -1
        VectoMuster = 0
        VectoGrad = -1
        ' Only strings ending in "*,", as RedefineVect builds them, carry the pattern and gradient
        ' fields 16 to 19.
        If Right(s, 2) = "*," Then
            VectiMuster = Val(nthfield(s, 16))
            VectiGrad = Val(nthfield(s, 17))
            VectoMuster = Val(nthfield(s, 18))
            VectoGrad = Val(nthfield(s, 19))
        End If
        ' Pattern numbers in the string start at 1 and 0 means none, so 1 is subtracted. For
        ' example, VectiMuster 3 selects DataForm.M2.
        If VectiMuster > 0 Then FillPicture(VectPiMuster, MusterImage(VectiMuster - 1))
        If VectoMuster > 0 Then FillPicture(VectPoMuster, MusterImage(VectoMuster - 1))
    End Sub

    Sub GetGlobalPolyParameters(ByVal s As String) 'setzt globale Varablen
        'PenSize,R-val,G-val,B-val,R-val,G-val,B-val
        PenSize = Val(nthfield(s, 1))
        InColor = Color.FromArgb(CInt(Val(nthfield(s, 2))), CInt(Val(nthfield(s, 3))), CInt(Val(nthfield(s, 4))))
        OutColor = Color.FromArgb(CInt(Val(nthfield(s, 5))), CInt(Val(nthfield(s, 6))), CInt(Val(nthfield(s, 7))))
        VectiMuster = 0
        VectiGrad = -1
        VectoMuster = 0
        VectoGrad = -1
        If Right(s, 2) = "*," Then  'Line Marker
            Dim m1 As Integer
            ' Field 8 gives a count of variable fields, and the trailing block starts after them.
            ' With a count of 4, m1 is 13. InPal is then field 13 and OutPal field 14, the
            ' patterns and gradients are fields 15 to 18, and the palette colors are fields 19 to
            ' 24.
            m1 = Val(nthfield(s, 8)) + 9
            VectiMuster = Val(nthfield(s, m1 + 2))
            VectiGrad = Val(nthfield(s, m1 + 3))
            VectoMuster = Val(nthfield(s, m1 + 4))
            VectoGrad = Val(nthfield(s, m1 + 5))
            InColorPal = Color.FromArgb(CInt(Val(nthfield(s, m1 + 6))), CInt(Val(nthfield(s, m1 + 7))), CInt(Val(nthfield(s, m1 + 8))))
            OutColorPal = Color.FromArgb(CInt(Val(nthfield(s, m1 + 9))), CInt(Val(nthfield(s, m1 + 10))), CInt(Val(nthfield(s, m1 + 11))))
            ' The palette flags sit at the start of the trailing block, even though they are read
            ' last.
            InPal = Val(nthfield(s, m1))
            OutPal = Val(nthfield(s, m1 + 1))
        End If
        If VectiMuster > 0 Then FillPicture(VectPiMuster, MusterImage(VectiMuster - 1))
        If VectoMuster > 0 Then FillPicture(VectPoMuster, MusterImage(VectoMuster - 1))
    End Sub

    Sub RedefineVect() 'Ruft aktuelle Werte aus den Farbtasten ab, um neue Vektor-Dateien zu definieren
        ' Str puts a leading space before non-negative numbers, so Str(5) gives " 5". Val skips
        ' that space when the string is parsed back.
        VectDef = Str(PenSize) & ","
        VectDef = VectDef & Str(InColor.R) & ","
        VectDef = VectDef & Str(InColor.G) & ","
        VectDef = VectDef & Str(InColor.B) & ","
        VectDef = VectDef & Str(InPal) & ","
        VectDef = VectDef & Str(OutColor.R) & ","
        VectDef = VectDef & Str(OutColor.G) & ","
        VectDef = VectDef & Str(OutColor.B) & ","
        VectDef = VectDef & Str(OutPal) & ","
        VectDef = VectDef & Str(InColorPal.R) & ","
        VectDef = VectDef & Str(InColorPal.G) & ","
        VectDef = VectDef & Str(InColorPal.B) & ","
        VectDef = VectDef & Str(OutColorPal.R) & ","
        VectDef = VectDef & Str(OutColorPal.G) & ","
        VectDef = VectDef & Str(OutColorPal.B) & ","
        VectDef = VectDef & Str(VectiMuster) & ","
        VectDef = VectDef & Str(VectiGrad) & ","
        VectDef = VectDef & Str(VectoMuster) & ","
        VectDef = VectDef & Str(VectoGrad) & ","
        ' The trailing "*," tells GetGlobalVectParameters to read fields 16 to 19.
        VectDef = VectDef & "*" & ","
    End Sub

    Public Sub GetGlobalMtextParameters(ByVal s As String) 'setzt globale Varablen
        'RGB-col,Pal-int,RGB-bg,bg-Pal-int,17.09.2008
        InColor = Color.FromArgb(CInt(Val(nthfield(s, 1))), CInt(Val(nthfield(s, 2))), CInt(Val(nthfield(s, 3))))
        InPal = Val(nthfield(s, 4))
        InColorPal = Color.FromArgb(CInt(Val(nthfield(s, 5))), CInt(Val(nthfield(s, 6))), CInt(Val(nthfield(s, 7))))
        VectiMuster = Val(nthfield(s, 8))
        VectiGrad = Val(nthfield(s, 9))
        ' EdFM is enabled only while its font and text are replaced, then disabled again.
        MainForm.EdFM.Enabled = True
        ' Field 10 is the font family, field 11 the size and field 12 the displayed text.
        Dim fs As Single = CSng(Val(nthfield(s, 11)))
        Dim ffam As String = nthfield(s, 10)
        MainForm.EdFM.Font = New Font(ffam, fs)
        MainForm.EdFM.Text = nthfield(s, 12)
        MainForm.EdFM.Enabled = False
        ' Text items use only the inner pattern, so VectPoMuster is left unchanged.
        If VectiMuster > 0 Then FillPicture(VectPiMuster, MusterImage(VectiMuster - 1))
    End Sub

#End Region


End Module
