' Imports a MiniBook document from either of two packed formats, unpacking its stored items into
' the items folder and rebuilding the page and object arrays before drawing every page, and also
' adds a single picture to a page. LoadMiniBook takes one of two branches, depending on the format
' string that FormatIsCorrect returns. Both branches fill the shared Header, Footer, Obj* and
' Suffix arrays. They then join a common tail that redraws all 24 pages through Draw2Pict.
' Get2Bytes and Get4Bytes read big-endian counts, and IsInItemsFolder filters unpacked entry
' names.
Partial Module Module1

    Public Sub LoadMiniBook(ByVal wou As String, ByVal waat As String)
        Dim R, G, B As Byte
        Dim TypF, TMP, WaitText, Kept As String
        Dim What As Byte
        Dim Lnth, [oF], nF, I, J, K As Integer
        Dim FileLength, Bull As Long
        Dim Lettertype As String
        Dim Maat As Long
        Dim Kind As Byte
        Dim atr As Integer
        Dim BaseFont As Font
        Dim MyFso As New Scripting.FileSystemObject

        FileLength = FileLen(wou)
        TypF = FormatIsCorrect(wou, waat)

        ' The progress bar is split into three stages. Unpacking covers roughly 0–54, the suffix
        ' and text pass advances 54–77, and drawing fills 77–100.
        If TypF = "MacPC Data" Then
            DlgWait.Text = nthfield(LangRef(85), Sprooch + 1)
            DlgWait.ProgressBar1.Maximum = 100
            DlgWait.ProgressBar1.Value = 1
            DlgWait.Show()

            [oF] = FreeFile()
            FileOpen([oF], wou, OpenMode.Binary, OpenAccess.Read)
            Lnth = Get2Bytes([oF])
            WaitText = Space(Lnth)
            FileGet([oF], WaitText)
            ' Characters 10–11 of the length-prefixed header select WhatMiniBook. A header with
            ' none of "F0" to "F4" there leaves the previous value unchanged.
            If Mid(WaitText, 10, 2) = "F0" Then WhatMiniBook = 0
            If Mid(WaitText, 10, 2) = "F1" Then WhatMiniBook = 1
            If Mid(WaitText, 10, 2) = "F2" Then WhatMiniBook = 2
            If Mid(WaitText, 10, 2) = "F3" Then WhatMiniBook = 3
            If Mid(WaitText, 10, 2) = "F4" Then WhatMiniBook = 4
            SavePath = wou
            If UCase(Right(waat, 4)) = ".MPC" Then
                SavePath = Left(SavePath, Len(SavePath) - 4)
                GlobalTitle = GetNameFromPath(SavePath)
            End If
            MainForm.Text = "MiniBook - " & GlobalTitle

            MyFso = CreateObject("Scripting.FileSystemObject")
            If MyFso.FolderExists(FolderPath) Then
                If Dir(FolderPath & "\*.*") <> "" Then Kill(FolderPath & "\*.*")
            End If

            Bull = 0
            ' Each entry is read in order: a one-byte name length and the name, two 4-byte Integer
            ' fields that are read and discarded, a big-endian length with its block (also
            ' discarded), and a big-endian length with the payload that is written out. An empty
            ' name ends the loop early.
            While EOF([oF]) = False
                FileGet([oF], Kind)
                TMP = Space(Kind)
                FileGet([oF], TMP)
                If TMP = "" Then Exit While
                FileGet([oF], Lnth)
                FileGet([oF], Lnth)
                Lnth = Get4Bytes([oF])
                WaitText = Space(Lnth)
                FileGet([oF], WaitText)
                Lnth = Get4Bytes([oF])
                WaitText = Space(Lnth)
                FileGet([oF], WaitText)
                Bull += Lnth
                ' Only payload sizes are added to Bull, so the bar approaches 54 but does not
                ' reach it. For example, 540 000 payload bytes in a 600 000-byte file give 48.6.
                DlgWait.ProgressBar1.Value = Bull / FileLength * 54
                ' Entries whose name resolves outside the items folder are skipped, but their
                ' bytes have already been consumed, so the stream stays aligned.
                If Not IsInItemsFolder(TMP) Then Continue While
                nF = FreeFile()
                FileOpen(nF, ItemsPath & TMP, OpenMode.Binary)
                FilePut(nF, WaitText)
                FileClose(nF)
            End While
            FileClose([oF])

            nF = FreeFile()
            FileOpen(nF, ItemsPath & "MB Data", OpenMode.Binary)

            ' The extracted "MB Data" item holds 24 header/footer pairs first. Each text is a
            ' 2-byte length followed by that many characters, then a 2-byte value.
            For I = 0 To 23
                Lnth = Get2Bytes(nF)
                WaitText = Space(Lnth)
                FileGet(nF, WaitText)
                Header(I) = WaitText
                HeaderF(I) = Get2Bytes(nF)

                Lnth = Get2Bytes(nF)
                WaitText = Space(Lnth)
                FileGet(nF, WaitText)
                Footer(I) = WaitText
                FooterF(I) = Get2Bytes(nF)
            Next I

            ' Next come 24 pages of 100 object slots each. Every slot holds four 2-byte
            ' coordinates, a 2-byte type and a length-prefixed data string. The read order must
            ' match exactly, because nothing in the stream marks where a field starts.
            For I = 0 To 23
                For J = 0 To 99
                    ObjX0(I, J) = Get2Bytes(nF)
                    ObjY0(I, J) = Get2Bytes(nF)
                    ObjX1(I, J) = Get2Bytes(nF)
                    ObjY1(I, J) = Get2Bytes(nF)
                    ObjIs(I, J) = Get2Bytes(nF)

                    Lnth = Get2Bytes(nF)
                    WaitText = Space(Lnth)
                    FileGet(nF, WaitText)
                    ObjDt(I, J) = WaitText
                Next J
            Next I
            HFht = Get2Bytes(nF)
            MaxPage = Get2Bytes(nF)

            FileClose(nF)

            ' The arrays are fully populated before DataSave runs, and only then is the temporary
            ' "MB Data" item deleted.
            DataSave(ItemsPath, 0)
            Kill(ItemsPath & "MB Data")

            For I = 0 To 23
                DlgWait.ProgressBar1.Value = 54 + I
                For J = 0 To 99
                    Suffix(I, J) = ""
                    If ObjIs(I, J) = 1 Or ObjIs(I, J) = 3 Or ObjIs(I, J) = 10 Or ObjIs(I, J) = 14 Then
                        ' Object files are named PMB plus 100*page+slot, so page 2, slot 5 gives
                        ' "PMB205". LTrim removes the leading space that Str puts before positive
                        ' numbers.
                        Suffix(I, J) = GetSuffix(ItemsPath & "PMB" & LTrim(Str(100 * I + J)))

                    End If
                    ' Text objects of types 2 and 15 are rebuilt through the EdFM rich text box,
                    ' which is enabled only while it is being filled. The stored file is a 2-byte
                    ' character count, the character bytes, and then one style record per
                    ' character.
                    If ObjIs(I, J) = 2 Or ObjIs(I, J) = 15 Then
                        MainForm.EdFM.Enabled = True
                        nF = FreeFile()
                        FileOpen(nF, ItemsPath & "PMB" & LTrim(Str(100 * I + J)), OpenMode.Binary)
                        Lnth = Get2Bytes(nF)

                        TMP = ""
                        Kept = ""
                        For K = 0 To Lnth - 1
                            FileGet(nF, What)
                            ' Bytes above 127 are translated through a fixed table. A byte not in
                            ' the table appends nothing.
                            If What > 127 Then
                                If What = 159 Then TMP = TMP & Chr(252)
                                If What = 143 Then TMP = TMP & Chr(232)
                                If What = 141 Then TMP = TMP & Chr(231)
                                If What = 142 Then TMP = TMP & Chr(233)
                                If What = 154 Then TMP = TMP & Chr(246)
                                If What = 136 Then TMP = TMP & Chr(224)
                                If What = 138 Then TMP = TMP & Chr(228)
                                If What = 128 Then TMP = TMP & Chr(196)
                                If What = 133 Then TMP = TMP & Chr(214)
                                If What = 134 Then TMP = TMP & Chr(220)
                                If What = 131 Then TMP = TMP & Chr(201)
                                If What = 144 Then TMP = TMP & Chr(234)
                                If What = 167 Then TMP = TMP & Chr(223)
                                If What = 158 Then TMP = TMP & Chr(251)
                                If What = 211 Then TMP = TMP & Chr(147)
                                If What = 227 Then TMP = TMP & Chr(132)
                                If What = 199 Then TMP = TMP & Chr(171)
                                If What = 200 Then TMP = TMP & Chr(187)
                                If What = 179 Then TMP = TMP & Chr(242)
                                If What = 178 Then TMP = TMP & Chr(243)
                            Else
                                TMP = TMP & Chr(What)
                            End If
                            ' When a byte added nothing, a space is inserted as a placeholder and
                            ' Kept records "0", so that character K still lines up with style
                            ' record K. For example, the bytes 65, 250, 66 give TMP "A B" and Kept
                            ' "101".
                            If Len(TMP) = K Then
                                TMP = TMP & " "
                                Kept = Kept & "0"
                            Else
                                Kept = Kept & "1"
                            End If
                        Next K

                        MainForm.EdFM.Text = TMP

                        ' One style record is read for each character of the box's text. Each
                        ' record holds a length-prefixed font name, a 2-byte size, RGB bytes, five
                        ' flag bytes, an alignment byte, and two trailing bytes that are read and
                        ' ignored.
                        For K = 0 To Len(MainForm.EdFM.Text) - 1
                            MainForm.EdFM.SelectionStart = K
                            MainForm.EdFM.SelectionLength = 1
                            Lnth = Get2Bytes(nF)
                            WaitText = Space(Lnth)
                            FileGet(nF, WaitText)
                            Lettertype = WaitText
                            Lnth = Get2Bytes(nF)
                            ' The stored size is scaled by three quarters, so 16 becomes 12
                            ' points.
                            Maat = Lnth * 3 / 4
                            MainForm.EdFM.SelectionFont = New Font(Lettertype, Maat, FontStyle.Regular)
                            FileGet(nF, R)
                            FileGet(nF, G)
                            FileGet(nF, B)
                            MainForm.EdFM.SelectionColor = Color.FromArgb(R, G, B)
                            BaseFont = MainForm.EdFM.SelectionFont
                            atr = FontStyle.Regular
                            FileGet(nF, What)
                            ' Bold, Italic and Underline are distinct bit values of FontStyle, so
                            ' adding them combines the styles. For example, bold plus underline
                            ' gives 1 + 4.
                            If What = 1 Then atr = FontStyle.Bold
                            FileGet(nF, What)
                            If What = 1 Then atr = atr + FontStyle.Italic
                            FileGet(nF, What)
                            If What = 1 Then atr = atr + FontStyle.Underline
                            FileGet(nF, What)
                            ' The fourth flag raises the character by 5 and the fifth lowers it by
                            ' 5. If both are set, the lowered offset wins because it is applied
                            ' last.
                            If What = 1 Then MainForm.EdFM.SelectionCharOffset = 5
                            FileGet(nF, What)
                            If What = 1 Then MainForm.EdFM.SelectionCharOffset = -5
                            MainForm.EdFM.SelectionFont = New Font(BaseFont, atr)
                            FileGet(nF, What)
                            MainForm.EdFM.SelectionAlignment = HorizontalAlignment.Left
                            If What = 3 Then MainForm.EdFM.SelectionAlignment = HorizontalAlignment.Right
                            If What = 2 Then MainForm.EdFM.SelectionAlignment = HorizontalAlignment.Center
                            Lnth = Get2Bytes(nF)
                        Next K

                        ' Placeholder spaces are deleted from the end backwards, so removing one
                        ' does not shift the positions of placeholders not yet handled. In the "A
                        ' B" example, only index 1 is removed.
                        For K = Len(Kept) - 1 To 0 Step -1
                            If Mid(Kept, K + 1, 1) = "0" Then
                                MainForm.EdFM.SelectionStart = K
                                MainForm.EdFM.SelectionLength = 1
                                MainForm.EdFM.SelectedText = ""
                            End If
                        Next K
                        FileClose(nF)
                        MainForm.EdFM.Enabled = False
                        ' The raw item is deleted and replaced by the box contents saved as RTF
                        ' under the same name.
                        DeletePath(ItemsPath & "PMB" & LTrim(Str(100 * I + J)))
                        MainForm.EdFM.SaveFile(ItemsPath & "PMB" & LTrim(Str(J + 100 * I)), RichTextBoxStreamType.RichText)
                    End If
                Next J
            Next I

        End If

        If TypF = "Win Data" Then
            DlgWait.Text = nthfield(LangRef(85), Sprooch + 1)
            DlgWait.ProgressBar1.Maximum = 100
            DlgWait.ProgressBar1.Value = 1
            DlgWait.Show()

            [oF] = FreeFile()
            FileOpen([oF], wou, OpenMode.Binary, OpenAccess.Read)
            ' This format uses 4-byte Integer length prefixes read directly by FileGet. Here the
            ' last two characters of the header choose WhatMiniBook.
            FileGet([oF], Lnth)
            WaitText = Space(Lnth)
            FileGet([oF], WaitText)
            If Right(WaitText, 2) = "F0" Then WhatMiniBook = 0
            If Right(WaitText, 2) = "F1" Then WhatMiniBook = 2
            If Right(WaitText, 2) = "F2" Then WhatMiniBook = 1
            If Right(WaitText, 2) = "F3" Then WhatMiniBook = 3
            If Right(WaitText, 2) = "F4" Then WhatMiniBook = 4
            SavePath = wou
            If UCase(Right(wou, 4)) = ".BPC" Then
                SavePath = Left(SavePath, Len(SavePath) - 4)
                GlobalTitle = GetNameFromPath(SavePath)
            End If
            MainForm.Text = "MiniBook - " & GlobalTitle

            MyFso = CreateObject("Scripting.FileSystemObject")
            If MyFso.FolderExists(FolderPath) Then
                If Dir(FolderPath & "\*.*") <> "" Then Kill(FolderPath & "\*.*")
            End If

            Bull = 0
            ' Entries are a length-prefixed name followed by a length-prefixed payload. The loop
            ' ends only on an entry named "EOF", and the bar scales toward 77 in this branch.
            While True
                FileGet([oF], Lnth)
                TMP = Space(Lnth)
                FileGet([oF], TMP)
                If TMP = "EOF" Then Exit While
                FileGet([oF], Lnth)
                WaitText = Space(Lnth)
                FileGet([oF], WaitText)
                Bull += Lnth
                DlgWait.ProgressBar1.Value = Bull / FileLength * 77
                If Not IsInItemsFolder(TMP) Then Continue While
                nF = FreeFile()
                FileOpen(nF, ItemsPath & TMP, OpenMode.Binary)
                FilePut(nF, WaitText)
                FileClose(nF)
            End While
            FileClose([oF])

            ' The page and object arrays come from GetDataArrays here rather than from an "MB
            ' Data" item. Only file suffixes are collected afterwards, and no text conversion is
            ' done.
            GetDataArrays(ItemsPath, 0)

            For I = 0 To 23
                For J = 0 To 99
                    Suffix(I, J) = ""
                    If ObjIs(I, J) = 1 Or ObjIs(I, J) = 3 Or ObjIs(I, J) = 10 Or ObjIs(I, J) = 14 Then
                        Suffix(I, J) = GetSuffix(ItemsPath & "PMB" & LTrim(Str(100 * I + J)))
                    End If
                Next
            Next

        End If

        ' Only the exact result "false" shows the error message. Any other result goes on to
        ' layout and drawing.
        If TypF = "false" Then
            MsgBox(nthfield(LangRef(98), Sprooch + 1))
        Else
            SetupWidthHeight()
            DrawBackground = False
            ' A background pattern is loaded only when the item PMB0000.bmp exists, and
            ' DrawBackground records whether it did.
            If FileDoesExist(ItemsPath & "PMB0000.bmp") = True Then
                LoadBackgroundPattern()
                DrawBackground = True
            End If

            For I = 0 To 23
                DlgWait.ProgressBar1.Value = 77 + I
                Draw2Pict(I)
            Next I

        End If
        If AlbumWasShown = True Then InitAlbum(0)
        DlgWait.Hide()

    End Sub

    Private Function IsInItemsFolder(ByVal name As String) As Boolean
        ' Appending "_" and taking the directory name yields the folder that ItemsPath points
        ' into, whether or not that folder exists.
        Dim baseDir As String = System.IO.Path.GetDirectoryName(System.IO.Path.GetFullPath(ItemsPath & "_"))
        Dim target As String = System.IO.Path.GetFullPath(ItemsPath & name)

        If baseDir Is Nothing Then Return False
        If Not baseDir.EndsWith(System.IO.Path.DirectorySeparatorChar.ToString()) Then
            baseDir = baseDir & System.IO.Path.DirectorySeparatorChar
        End If
        ' Names are compared case-insensitively. The resolved target must be strictly longer than
        ' the base folder path, so a name that resolves to the folder itself, or to anywhere above
        ' it, returns False.
        Return target.Length > baseDir.Length AndAlso target.StartsWith(baseDir, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Reads four bytes most significant first. For example, the bytes 00 00 01 02 give 258.
    ''' </summary>
    Public Function Get4Bytes(ByVal Fnumber As Integer) As Long
        Dim What As Byte

        FileGet(Fnumber, What)
        Get4Bytes = 16777216L * What
        FileGet(Fnumber, What)
        Get4Bytes = Get4Bytes + 65536 * What
        FileGet(Fnumber, What)
        Get4Bytes = Get4Bytes + 256 * What
        FileGet(Fnumber, What)
        Get4Bytes = Get4Bytes + What
    End Function

    ''' <summary>
    ''' Reads two bytes most significant first, so 01 02 gives 258. The result is always between 0
    ''' and 65535.
    ''' </summary>
    Public Function Get2Bytes(ByVal Fnumber As Integer) As Long
        Dim What As Byte

        FileGet(Fnumber, What)
        Get2Bytes = 256 * What
        FileGet(Fnumber, What)
        Get2Bytes = Get2Bytes + What

    End Function

    ''' <summary>
    ''' Images larger than 1100 on either side are scaled down. The width is limited to 1100 and the
    ''' height to 1100 minus room for a header and footer of HFht each.
    ''' </summary>
    Sub AddPicture(ByVal p As Image, ByVal page As Integer)
        Dim pb As New PictureBox

        pb.Image = p
        If p.Width > 1100 Or p.Height > 1100 Then
            Dim rex As Single = p.Width / 1100
            Dim rey As Single = p.Height / (1100 - 2 * HFht)

            ' The larger ratio sets the scale, which keeps the aspect ratio while satisfying both
            ' limits. For example, 2200×1000 with HFht 50 gives rex 2 and rey 1, so the result is
            ' 1100×500.
            If rex > rey Then
                pb.Width = p.Width / rex
                pb.Height = p.Height / rex
            Else
                pb.Width = p.Width / rey
                pb.Height = p.Height / rey
            End If
            pb.Image = New Bitmap(p, pb.Width, pb.Height)

            pb.SizeMode = PictureBoxSizeMode.StretchImage
        End If

        ' The picture takes the next free slot on the zero-based page. It is saved as a bitmap
        ' named from that slot and the page, using the same PMB numbering that LoadMiniBook uses.
        ObjPtr = PtrToNextFreeObject(page - 1)
        pb.Image.Save(ItemsPath & "PMB" & LTrim(Str(ObjPtr + 100 * (page - 1))) & ".bmp", Imaging.ImageFormat.Bmp)
        ObjIs(page - 1, ObjPtr) = 1
        Suffix(page - 1, ObjPtr) = ".bmp"
        SelObj(ObjPtr) = 1
        If LockedPaste = True Then
            ' The locked size is taken as a percentage of the saved image. For example,
            ' LockedX=50 on an 800-wide picture gives 400.
            ReCenter(page - 1, ObjPtr, pb.Image.Width * LockedX / 100, pb.Image.Height * LockedY / 100)
        Else
            ReCenter(page - 1, ObjPtr, pb.Image.Width, pb.Image.Height)
        End If
        ' After the object's type, suffix and size are set, the page is redrawn so the new picture
        ' appears at once.
        ObjDt(page - 1, ObjPtr) = "0"
        Draw2Pict(page - 1)

    End Sub
End Module
