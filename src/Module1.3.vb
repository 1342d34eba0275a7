' Applies the chosen language's text to menus, toolbars and dialog controls, and saves the
' module-level page arrays in two layouts: a binary export and a line-by-line text file. The page
' arrays hold a header and footer per page and 100 object slots per page (ObjX0, ObjY0, ObjX1,
' ObjY1, ObjIs, ObjDt, indexed by page then slot), and both save routines walk them in the same
' order. Drawobject reads the same arrays and uses the ObjIs code of one slot to pick how that
' object is drawn. ChangeLanguage depends on nthfield to pick one comma-separated field out of
' each LangRef entry.
Option Strict Off
Option Explicit On 
Imports System.IO
Imports System.Drawing
Imports System.Math
Imports Scripting
Partial Module Module1

    ''' <summary>
    ''' Every label is taken from a LangRef entry by nthfield, which counts fields from 1, so
    ''' Sprooch + 1 turns Sprooch into a field number: Sprooch = 0 takes the first comma-separated
    ''' field and Sprooch = 2 takes the third. The same LangRef index can serve several controls,
    ''' for example 79 for mnuEdit, mnuTravail and the first context-menu item.
    ''' </summary>
    Public Sub ChangeLanguage()
        MainForm.mnuFile.Text = nthfield(LangRef(188), Sprooch + 1)
        MainForm.mnuNew.Text = nthfield(LangRef(1), Sprooch + 1)
        MainForm.mnuOpen.Text = nthfield(LangRef(2), Sprooch + 1)
        MainForm.mnuSave.Text = nthfield(LangRef(44), Sprooch + 1)
        MainForm.mnuSaveAs.Text = nthfield(LangRef(3), Sprooch + 1)
        MainForm.mnuImport.Text = nthfield(LangRef(4), Sprooch + 1)
        MainForm.mnuExport.Text = nthfield(LangRef(150), Sprooch + 1)
        MainForm.FileFormat1.Text = nthfield(LangRef(124), Sprooch + 1) + " (HTML)"
        MainForm.MacPC.Text = nthfield(LangRef(199), Sprooch + 1)
        MainForm.mnuPageSetup.Text = nthfield(LangRef(9), Sprooch + 1)
        MainForm.mnuPrint.Text = nthfield(LangRef(10), Sprooch + 1)
        MainForm.mnuQuit.Text = nthfield(LangRef(11), Sprooch + 1)
        MainForm.mnuEdit.Text = nthfield(LangRef(79), Sprooch + 1)
        MainForm.mnuUndo.Text = nthfield(LangRef(12), Sprooch + 1)
        MainForm.mnuCut.Text = nthfield(LangRef(13), Sprooch + 1)
        MainForm.mnuCopy.Text = nthfield(LangRef(14), Sprooch + 1)
        MainForm.mnuPaste.Text = nthfield(LangRef(15), Sprooch + 1)
        MainForm.mnuClear.Text = nthfield(LangRef(16), Sprooch + 1)
        MainForm.mnuPrefs.Text = nthfield(LangRef(17), Sprooch + 1)
        ' Only context-menu items 0, 2, 4 and 6 to 9 get text here; items 1, 3 and 5 are left as
        ' they are.
        MainForm.Contextmnu.MenuItems.Item(0).Text = nthfield(LangRef(79), Sprooch + 1)
        MainForm.Contextmnu.MenuItems.Item(2).Text = nthfield(LangRef(111), Sprooch + 1)
        MainForm.Contextmnu.MenuItems.Item(4).Text = nthfield(LangRef(12), Sprooch + 1)
        MainForm.Contextmnu.MenuItems.Item(6).Text = nthfield(LangRef(13), Sprooch + 1)
        MainForm.Contextmnu.MenuItems.Item(7).Text = nthfield(LangRef(14), Sprooch + 1)
        MainForm.Contextmnu.MenuItems.Item(8).Text = nthfield(LangRef(15), Sprooch + 1)
        MainForm.Contextmnu.MenuItems.Item(9).Text = nthfield(LangRef(16), Sprooch + 1)
        MainForm.mnuNormal.Text = nthfield(LangRef(49), Sprooch + 1)
        MainForm.mnuVue.Text = nthfield(LangRef(190), Sprooch + 1)
        MainForm.mnuA4Vue.Text = nthfield(LangRef(87), Sprooch + 1)
        MainForm.mnuGlobalVue.Text = nthfield(LangRef(48), Sprooch + 1)
        MainForm.mnuPrintVue.Text = nthfield(LangRef(80), Sprooch + 1)
        MainForm.mnuTravail.Text = nthfield(LangRef(79), Sprooch + 1)
        MainForm.mnuAlbum.Text = nthfield(LangRef(76), Sprooch + 1)
        MainForm.mnuHelp.Text = nthfield(LangRef(61), Sprooch + 1)
        MainForm.mnuAbout.Text = nthfield(LangRef(0), Sprooch + 1)
        MainForm.TBmenu.Buttons(0).ToolTipText = nthfield(LangRef(1), Sprooch + 1)
        MainForm.TBmenu.Buttons(1).ToolTipText = nthfield(LangRef(2), Sprooch + 1)
        MainForm.TBmenu.Buttons(2).ToolTipText = nthfield(LangRef(3), Sprooch + 1)
        MainForm.TBmenu.Buttons(3).ToolTipText = nthfield(LangRef(10), Sprooch + 1)
        MainForm.TBmenu.Buttons(4).ToolTipText = nthfield(LangRef(87), Sprooch + 1)
        MainForm.TBmenu.Buttons(5).ToolTipText = nthfield(LangRef(101), Sprooch + 1)
        MainForm.TBmenu.Buttons(6).ToolTipText = nthfield(LangRef(127), Sprooch + 1)
        MainForm.TBmenu.Buttons(7).ToolTipText = nthfield(LangRef(140), Sprooch + 1)
        MainForm.TBmenu.Buttons(8).ToolTipText = nthfield(LangRef(194), Sprooch + 1)
        MainForm.TBmenu.Buttons(9).ToolTipText = nthfield(LangRef(76), Sprooch + 1)
        MainForm.TBmenu.Buttons(10).ToolTipText = nthfield(LangRef(11), Sprooch + 1)
        ' Editor
        DlgEdit.ToolBar1.Buttons(0).ToolTipText = nthfield(LangRef(156), Sprooch + 1)
        DlgEdit.ToolBar1.Buttons(1).ToolTipText = nthfield(LangRef(157), Sprooch + 1)
        ' Button 2 of ToolBar1 is skipped, as is button 2 of TBImg below, so those two keep their
        ' current tooltips.
        DlgEdit.ToolBar1.Buttons(3).ToolTipText = nthfield(LangRef(158), Sprooch + 1)
        DlgEdit.ToolBar1.Buttons(4).ToolTipText = nthfield(LangRef(159), Sprooch + 1)
        DlgEdit.ToolBar1.Buttons(5).ToolTipText = nthfield(LangRef(160), Sprooch + 1)
        DlgEdit.ToolBar1.Buttons(6).ToolTipText = nthfield(LangRef(201), Sprooch + 1)
        DlgEdit.ToolBar1.Buttons(7).ToolTipText = nthfield(LangRef(161), Sprooch + 1)
        ' This tooltip joins two fields of the same language with ", ".
        DlgEdit.ToolBar1.Buttons(8).ToolTipText = nthfield(LangRef(19), Sprooch + 1) + ", " + nthfield(LangRef(20), Sprooch + 1)
        DlgEdit.ToolBar1.Buttons(9).ToolTipText = nthfield(LangRef(162), Sprooch + 1)
        DlgEdit.TBObj.Buttons(0).ToolTipText = nthfield(LangRef(62), Sprooch + 1)
        DlgEdit.TBObj.Buttons(1).ToolTipText = nthfield(LangRef(164), Sprooch + 1)
        DlgEdit.TBObj.Buttons(2).ToolTipText = nthfield(LangRef(41), Sprooch + 1)
        DlgEdit.TBImg.Buttons(0).ToolTipText = nthfield(LangRef(165), Sprooch + 1)
        DlgEdit.TBImg.Buttons(1).ToolTipText = nthfield(LangRef(57), Sprooch + 1)
        DlgEdit.TBImg.Buttons(3).ToolTipText = nthfield(LangRef(58), Sprooch + 1)
        DlgEdit.TBImg.Buttons(4).ToolTipText = nthfield(LangRef(130), Sprooch + 1)
        DlgEdit.TBImg.Buttons(5).ToolTipText = nthfield(LangRef(13), Sprooch + 1)
        DlgEdit.TBImg.Buttons(6).ToolTipText = nthfield(LangRef(166), Sprooch + 1)
        ' Checkbox
        DlgEdit.BvbVectFont.Text = nthfield(LangRef(42), Sprooch + 1)
        DlgEdit.ChkBitmap.Text = nthfield(LangRef(195), Sprooch + 1)
        'Bitmap
        DlgBitmap.TBbitmap.Buttons(0).ToolTipText = nthfield(LangRef(157), Sprooch + 1)
        ' Buttons 0 and 1 here use entries 157 and 156, the reverse of their order on
        ' DlgEdit.ToolBar1.
        DlgBitmap.TBbitmap.Buttons(1).ToolTipText = nthfield(LangRef(156), Sprooch + 1)
        DlgBitmap.TBbitmap.Buttons(2).ToolTipText = nthfield(LangRef(180), Sprooch + 1)
        DlgBitmap.TBbitmap.Buttons(3).ToolTipText = nthfield(LangRef(181), Sprooch + 1)
        DlgBitmap.TBbitmap.Buttons(4).ToolTipText = nthfield(LangRef(182), Sprooch + 1)
        DlgBitmap.TBbitmap.Buttons(5).ToolTipText = nthfield(LangRef(167), Sprooch + 1)
        DlgBitmap.TBbitmap.Buttons(6).ToolTipText = nthfield(LangRef(168), Sprooch + 1)
        DlgBitmap.TBbitmap.Buttons(7).ToolTipText = nthfield(LangRef(169), Sprooch + 1)
        DlgBitmap.TBbitmap.Buttons(8).ToolTipText = nthfield(LangRef(170), Sprooch + 1)
        DlgBitmap.TBbitmap.Buttons(9).ToolTipText = nthfield(LangRef(183), Sprooch + 1)
        DlgBitmap.TBbitmap.Buttons(10).ToolTipText = nthfield(LangRef(100), Sprooch + 1)
    End Sub

    ''' <summary>
    ''' Returns the ween-th comma-separated field of os, counting from 1. It returns "" when ween is
    ''' below 1, when os is shorter than two characters (so a one-character string gives "" even for
    ''' field 1), or when ween is larger than the number of fields. Empty fields count: in "a,,b",
    ''' field 2 is "". The function has no declared return type, so under Option Strict Off it
    ''' returns an Object.
    ''' </summary>
    Public Function nthfield(ByVal os As String, ByVal ween As Integer)
        Dim wee, huna As Integer
        Dim rest As String
        wee = 0
        ' The extra comma ends the last field, so InStr finds a terminator for every field.
        ' Example: os = "Open,Ouvrir" gives rest = "Open,Ouvrir,". For ween = 2, the first pass
        ' finds a comma at 5 and cuts rest to "Ouvrir,", and the second pass finds a comma at 7
        ' and returns "Ouvrir".
        rest = os + ","
        If ween < 1 Then
            nthfield = ""
            Exit Function
        End If
        Do
            ' os never changes inside the loop, so this test gives the same answer on every pass.
            If Len(os) < 2 Then
                nthfield = ""
                Exit Function
            End If
            huna = InStr(rest, ",")
            ' Once every field has been consumed, rest is "" and InStr returns 0, which is how a
            ' too-large ween ends with "".
            If huna = 0 Then
                nthfield = ""
                Exit Function
            End If
            wee = wee + 1
            If wee = ween Then
                nthfield = Left(rest, huna - 1)
                Exit Function
            Else
                ' Drops the field just skipped together with its comma.
                rest = Right(rest, Len(rest) - huna)
            End If
        Loop
    End Function

    ''' <summary>
    ''' Writes pages 0 to 23 to the binary file "MB Data" in DocPath's "Export data" folder. Each
    ''' number is written as two bytes, high byte first: high = u \ 256 and low = u And 255, so 300
    ''' becomes 1 then 44. Each string is preceded by its length written the same way. Because ch is
    ''' a Byte, every value written must lie between 0 and 65535; a negative value or a larger one
    ''' makes the Byte assignment overflow.
    ''' </summary>
    Public Sub MakeMBdataFromPMB0001()
        Dim i, t, u As Integer
        Dim ch As Byte
        Dim s As String
        ' FileOpen is outside the Try, so the Finally closes the file only once it is open,
        ' including when a write throws.
        t = FreeFile()
        ' Ecriture du fichier de donnees
        FileOpen(t, DocPath & "\Export data\MB Data", OpenMode.Binary)
        Try
        ' Section one holds 24 records in page order. Each record is the header length and text,
        ' then HeaderF, then the footer length and text, then FooterF.
        For i = 0 To 23
            u = Len(Header(i))
            ch = u \ 256
            FilePut(t, ch)
            ch = u And 255
            FilePut(t, ch)
            s = Header(i)
            FilePut(t, s, , False)
            u = HeaderF(i)
            ch = u \ 256
            FilePut(t, ch)
            ch = u And 255
            FilePut(t, ch)
            u = Len(Footer(i))
            ch = u \ 256
            FilePut(t, ch)
            ch = u And 255
            FilePut(t, ch)
            s = Footer(i)
            FilePut(t, s, , False)
            u = FooterF(i)
            ch = u \ 256
            FilePut(t, ch)
            ch = u And 255
            FilePut(t, ch)
        Next i
        ' Section two holds 2400 object records, with all 100 slots of page 0 first. Each record
        ' has five two-byte numbers (X0, Y0, X1, Y1, ObjIs) followed by the length of ObjDt and
        ' its text.
        For i = 0 To 23
            For j As Integer = 0 To 99
                u = ObjX0(i, j)
                ch = u \ 256
                FilePut(t, ch)
                ch = u And 255
                FilePut(t, ch)
                u = ObjY0(i, j)
                ch = u \ 256
                FilePut(t, ch)
                ch = u And 255
                FilePut(t, ch)
                u = ObjX1(i, j)
                ch = u \ 256
                FilePut(t, ch)
                ch = u And 255
                FilePut(t, ch)
                u = ObjY1(i, j)
                ch = u \ 256
                FilePut(t, ch)
                ch = u And 255
                FilePut(t, ch)
                u = ObjIs(i, j)
                ch = u \ 256
                FilePut(t, ch)
                ch = u And 255
                FilePut(t, ch)
                u = Len(ObjDt(i, j))
                ch = u \ 256
                FilePut(t, ch)
                ch = u And 255
                FilePut(t, ch)
                s = ObjDt(i, j)
                FilePut(t, s, , False)
            Next j
        Next i
        ' The file ends with two two-byte numbers: HFht, then MaxPage.
        u = HFht
        ch = u \ 256
        FilePut(t, ch)
        ch = u And 255
        FilePut(t, ch)
        u = MaxPage
        ch = u \ 256
        FilePut(t, ch)
        ch = u And 255
        FilePut(t, ch)
        Finally
            FileClose(t)
        End Try
    End Sub

    ''' <summary>
    ''' Writes 24 pages starting at page vuwou to a text file whose path is wou + "PMB0001". wou is
    ''' joined without a separator, so it must already end with one. WriteLine puts one value per
    ''' line, with strings in quotes. The values come in the same order as in MakeMBdataFromPMB0001:
    ''' headers and footers first, then objects slot by slot, then HFht and MaxPage. For example,
    ''' vuwou = 24 saves pages 24 to 47.
    ''' </summary>
    Public Sub DataSave(ByVal wou As String, ByVal vuwou As Integer)
        Dim fn, j, k As Integer
        fn = FreeFile()
        FileOpen(fn, wou + "PMB0001", OpenMode.Output)
        For j = vuwou To vuwou + 23
            WriteLine(fn, Header(j))
            WriteLine(fn, HeaderF(j))
            WriteLine(fn, Footer(j))
            WriteLine(fn, FooterF(j))
        Next j
        For j = vuwou To vuwou + 23
            For k = 0 To 99
                WriteLine(fn, ObjX0(j, k))
                WriteLine(fn, ObjY0(j, k))
                WriteLine(fn, ObjX1(j, k))
                WriteLine(fn, ObjY1(j, k))
                WriteLine(fn, ObjIs(j, k))
                WriteLine(fn, ObjDt(j, k))
            Next k
        Next j
        WriteLine(fn, HFht)
        WriteLine(fn, MaxPage)
        FileClose(fn)
    End Sub

    ''' <summary>
    ''' Each extension is tested in turn, and a later match replaces an earlier one. If both
    ''' path.BMP and path.avi exist, the result is ".avi". If none of the seven files exists, the
    ''' result is "".
    ''' </summary>
    Public Function GetSuffix(ByVal path As String) As String
        Dim strg As String
        strg = ""
        If System.IO.File.Exists(path + ".BMP") Then strg = ".BMP"
        If System.IO.File.Exists(path + ".mp3") Then strg = ".mp3"
        If System.IO.File.Exists(path + ".JPG") Then strg = ".JPG"
        If System.IO.File.Exists(path + ".WAV") Then strg = ".WAV"
        If System.IO.File.Exists(path + ".GIF") Then strg = ".GIF"
        If System.IO.File.Exists(path + ".ico") Then strg = ".ico"
        If System.IO.File.Exists(path + ".avi") Then strg = ".avi"
        Return strg
    End Function

    'Dessin d'un objet
    Public Sub Drawobject(ByVal g As Graphics, ByVal xm0 As Integer, ByVal ym0 As Integer, ByVal page As Integer, ByVal Ptr As Integer)
        ' Draws one object of slot Ptr on page at offset (xm0, ym0). xx0 and yy0 hold the shifted
        ' top-left corner, while xx1 and yy1 hold the width and height. Example: xm0 = 10, ObjX0 =
        ' 50 and ObjX1 = 150 give xx0 = 60 and a width of 100. Object files are named "PMB"
        ' followed by 100 * page + Ptr, so page 3, slot 7 gives "PMB307". LTrim removes the
        ' leading space that Str puts before a positive number.
        Dim xx0, xx1, yy0, yy1 As Integer
        Dim rech As String
        Dim imge As Bitmap
        xx0 = xm0 + ObjX0(page, Ptr)
        yy0 = ym0 + ObjY0(page, Ptr)
        xx1 = ObjX1(page, Ptr) - ObjX0(page, Ptr)
        yy1 = ObjY1(page, Ptr) - ObjY0(page, Ptr)

        ' Code 1 is a bitmap file whose extension comes from Suffix. Pages above 23 load it from
        ' the album folder named by DlgAlbum.FNames.Text, and other pages load it from ItemsPath.
        ' When ObjDt reads as 1, white becomes transparent. The bitmap is disposed right after
        ' drawing so the file is not held open.
        If ObjIs(page, Ptr) = 1 Then
            If page > 23 Then
                imge = New Bitmap(DocPath & "\MBAlbum\" & DlgAlbum.FNames.Text & "\PMB" & LTrim(Str(100 * page + Ptr)) & Suffix(page, Ptr))
            Else
                imge = New Bitmap(ItemsPath & "PMB" & LTrim(Str(100 * page + Ptr)) & Suffix(page, Ptr))
            End If
            If Val(ObjDt(page, Ptr)) = 1 Then imge.MakeTransparent(System.Drawing.Color.White)
            g.DrawImage(imge, New System.Drawing.RectangleF(CSng(xx0), CSng(yy0), CSng(xx1), CSng(yy1)))
            imge.Dispose()
        End If

        ' Code 2 passes the base file name without an extension to DrawText, which draws inside
        ' the same box.
        If ObjIs(page, Ptr) = 2 Then
            If page > 23 Then
                DrawText(g, DocPath & "\MBAlbum\" & DlgAlbum.FNames.Text & "\PMB" & LTrim(Str(100 * page + Ptr)), xx0, yy0, xx1, yy1)
            Else
                DrawText(g, ItemsPath & "PMB" & LTrim(Str(100 * page + Ptr)), xx0, yy0, xx1, yy1)
            End If
        End If

        ' Codes 4 to 8 first load their settings from ObjDt through GetGlobalVectParameters, then
        ' pass the code itself to DrawVectObject. Codes 3, 10, 11, 13 and any code not listed draw
        ' nothing here.
        If ObjIs(page, Ptr) > 3 And ObjIs(page, Ptr) < 9 Then
            rech = ObjDt(page, Ptr)
            GetGlobalVectParameters(rech)
            If ObjIs(page, Ptr) = 4 Or ObjIs(page, Ptr) = 8 Then
                xx0 = xm0 + ObjX0(page, Ptr)
                yy0 = ym0 + ObjY0(page, Ptr)
                xx1 = ObjX1(page, Ptr) - ObjX0(page, Ptr)
                yy1 = ObjY1(page, Ptr) - ObjY0(page, Ptr)
                If ObjIs(page, Ptr) = 4 Then
                    DrawVectObject(g, xx0, yy0, xx1, yy1, 4)
                Else
                    DrawVectObject(g, xx0, yy0, xx1, yy1, 8)
                End If
            End If
            If ObjIs(page, Ptr) = 5 Then DrawVectObject(g, xx0, yy0, xx1, yy1, 5)
            If ObjIs(page, Ptr) = 6 Then DrawVectObject(g, xx0, yy0, xx1, yy1, 6)
            If ObjIs(page, Ptr) = 7 Then DrawVectObject(g, xx0, yy0, xx1, yy1, 7)
        End If

        ' Code 9 loads its settings, builds its point list with MakePolyArray from ObjDt and the
        ' box, and only then draws. MakePolyArray has to run before DrawVectObject.
        If ObjIs(page, Ptr) = 9 Then
            rech = ObjDt(page, Ptr)
            GetGlobalPolyParameters(rech)
            MakePolyArray(rech, xx0, yy0, xx1, yy1)
            DrawVectObject(g, xx0, yy0, xx1, yy1, 9)
        End If

        ' Code 12 loads its settings with GetGlobalMtextParameters, then draws with the same box.
        If ObjIs(page, Ptr) = 12 Then
            rech = ObjDt(page, Ptr)
            GetGlobalMtextParameters(rech)
            DrawVectObject(g, xx0, yy0, xx1, yy1, 12)
        End If

        ' Code 14 shows the file that ends in "pict.bmp", with white made transparent. Only pages
        ' up to 23 check that the file exists before loading it.
        If ObjIs(page, Ptr) = 14 Then
            If page > 23 Then
                imge = New Bitmap(DocPath & "\MBAlbum\" & DlgAlbum.FNames.Text & "\PMB" & LTrim(Str(100 * page + Ptr)) & "pict.bmp")
            ElseIf FileDoesExist(ItemsPath & "PMB" & LTrim(Str(100 * page + Ptr)) & "pict.bmp") Then
                imge = New Bitmap(ItemsPath & "PMB" & LTrim(Str(100 * page + Ptr)) & "pict.bmp")
            Else
                ' As the Teo window's tiles: a sound without a picture shows ImgTeo's image 2.
                imge = DataForm.ImgTeo.Images(2)
            End If
            imge.MakeTransparent(System.Drawing.Color.White)
            g.DrawImage(imge, New System.Drawing.RectangleF(CSng(xx0), CSng(yy0), CSng(xx1), CSng(yy1)))
            imge.Dispose()
        End If

    End Sub

End Module
