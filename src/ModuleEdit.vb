Imports Scripting
Imports System.IO

''' <summary>
''' Page edits for one page at a time: copy, cut, paste, clear, one-step undo and drops. The page
''' argument is 1-based in MainCopy, SetClipData, MainPaste, MainCut and MainClear, and 0-based in
''' the other routines. An item's backing file is ItemsPath &amp; "PMB" &amp; (100 * page index +
''' slot) plus its suffix. For example, page 3, slot 7 gives "PMB207" &amp; Suffix. Types 1, 3, 10
''' and 14 carry a suffix, types 2 and 15 do not, and type 14 also owns a "PMB&lt;n&gt;pict.bmp"
''' file.
''' </summary>
Module ModuleEdit

    ''' <summary>
    ''' Marks every item of the page as selected, then hands the page data to SetClipData.
    ''' SetClipData puts its own token on the clipboard, which replaces the image set here.
    ''' </summary>
    Public Sub MainCopy(ByVal page As Integer)

        'file copy and pageno
        Dim i As Integer
        Dim FSO As Scripting.FileSystemObject
        FSO = New Scripting.FileSystemObject
        FSO = CreateObject("Scripting.FileSystemObject")
        For i = 0 To 99
            SelObj(i) = ObjIs(page - 1, i)
        Next i

        'copy clipboards
        Clipboard.SetDataObject(MainForm.CanPr.Image)

        'memorize clipboard page (for minimize paste problems)
        SetClipData(page)

    End Sub

    ''' <summary>
    ''' Snapshots the page into the Clip arrays and the MiniClip folder so MainPaste can rebuild it.
    ''' The clipboard only carries a token that links it to this snapshot.
    ''' </summary>
    Public Sub SetClipData(ByVal page As Integer)

        Dim ClipFile As Integer
        Dim FSO As Scripting.FileSystemObject
        FSO = New Scripting.FileSystemObject
        Dim s As String
        Dim PP As Integer
        Dim pindex As Integer

        'delete previous minimize files
        If FSO.FolderExists(DocPath & "\MiniClip") Then
            ' Kill raises an error when the pattern matches nothing, so it only runs when Dir
            ' finds a file. This also removes the old ClipCheck and the clipN files of the last
            ' copy.
            If Dir(DocPath & "\MiniClip\*.*") <> "" Then Kill(DocPath & "\MiniClip\*.*")
        Else
            FSO.CreateFolder(DocPath & "\MiniClip")
        End If

        'Prepare Clip Data, attempt Clipboard write
        s = Str(page + 1) & "MB internal clip " & Str(Int(10000 + 20000 * Rnd()))
        ClipFile = FreeFile()
        FileOpen(ClipFile, DocPath & "\MiniClip\ClipCheck", OpenMode.Output, OpenAccess.Write, OpenShare.LockWrite)
        ' WriteLine wraps the string in double quotes. MaxClip reads it back through ExtractString
        ' before comparing.
        WriteLine(ClipFile, s)
        FileClose(ClipFile)
        Clipboard.SetDataObject(s)

        'copy array data to relay
        ClipHeader = Header(page - 1)
        ClipHeaderF = HeaderF(page - 1)
        ClipFooter = Footer(page - 1)
        ClipFooterF = FooterF(page - 1)
        ' ClipNumber counts clip entries, not page slots. A type 14 item takes two consecutive
        ' entries, the item itself and then its pictorial part. MainPaste depends on that order.
        ClipNumber = 0
        For PP = 0 To 99
            ' Type 15 entries are skipped here. A type 14 item brings its pictorial part along
            ' through the second ObjDt field instead.
            If ObjIs(page - 1, PP) > 0 And Not ObjIs(page - 1, PP) = 15 Then
                ClipX0(ClipNumber) = ObjX0(page - 1, PP)
                ClipX1(ClipNumber) = ObjX1(page - 1, PP)
                ClipY0(ClipNumber) = ObjY0(page - 1, PP)
                ClipY1(ClipNumber) = ObjY1(page - 1, PP)
                ClipD0(ClipNumber) = ObjDt(page - 1, PP)
                ClipIs(ClipNumber) = ObjIs(page - 1, PP)
                ClipSx(ClipNumber) = Suffix(page - 1, PP)
                ' Each clip file is named by clip entry (clip0, clip1, ...), not by slot, so the
                ' names stay dense however sparse the page is.
                If ObjIs(page - 1, PP) = 1 Then FSO.CopyFile(ItemsPath & "PMB" & LTrim(Str(100 * (page - 1) + PP)) & Suffix(page - 1, PP), DocPath & "\MiniClip\clip" & LTrim(Str(ClipNumber)), True)
                ' Type 2 has no suffix on either the source or the clip file.
                If ObjIs(page - 1, PP) = 2 Then FSO.CopyFile(ItemsPath & "PMB" & LTrim(Str((100 * (page - 1)) + PP)), DocPath & "\MiniClip\clip" & LTrim(Str(ClipNumber)), True)
                If ObjIs(page - 1, PP) = 3 Then FSO.CopyFile(ItemsPath & "PMB" & LTrim(Str(100 * (page - 1) + PP)) & Suffix(page - 1, PP), DocPath & "\MiniClip\clip" & LTrim(Str(ClipNumber)), True)
                If ObjIs(page - 1, PP) = 10 Then FSO.CopyFile(ItemsPath & "PMB" & LTrim(Str(100 * (page - 1) + PP)) & Suffix(page - 1, PP), DocPath & "\MiniClip\clip" & LTrim(Str(ClipNumber)), True)
                If ObjIs(page - 1, PP) = 14 Then
                    FSO.CopyFile(ItemsPath & "PMB" & LTrim(Str(100 * (page - 1) + PP)) & Suffix(page - 1, PP), DocPath & "\MiniClip\clip" & LTrim(Str(ClipNumber)), True)
                    FSO.CopyFile(ItemsPath & "PMB" & LTrim(Str(100 * (page - 1) + PP)) & "pict.bmp", DocPath & "\MiniClip\clip" & LTrim(Str(ClipNumber)) & "pict.bmp", True)
                End If
                ClipNumber = ClipNumber + 1
                If ObjIs(page - 1, PP) = 14 Then
                    ' The second comma field of a type 14 ObjDt is the slot of its pictorial part
                    ' on the same page.
                    pindex = nthfield(ObjDt(page - 1, PP), 2)
                    ClipX0(ClipNumber) = ObjX0(page - 1, pindex)
                    ClipX1(ClipNumber) = ObjX1(page - 1, pindex)
                    ClipY0(ClipNumber) = ObjY0(page - 1, pindex)
                    ClipY1(ClipNumber) = ObjY1(page - 1, pindex)
                    ClipIs(ClipNumber) = ObjIs(page - 1, pindex)
                    ClipD0(ClipNumber) = ObjDt(page - 1, pindex)
                    ' The pictorial part file has no suffix.
                    FSO.CopyFile(ItemsPath & "PMB" & LTrim(Str((100 * (page - 1)) + pindex)), DocPath & "\MiniClip\clip" & LTrim(Str(ClipNumber)), True)
                    ClipNumber = ClipNumber + 1
                End If
                'copy TEO Graphic and Pict portions
            End If
        Next

    End Sub

    ''' <summary>
    ''' Pastes the internal clip when MaxClip confirms the clipboard still holds this program's
    ''' token. Otherwise it takes clipboard text and/or a bitmap as new items.
    ''' </summary>
    Public Sub MainPaste(ByVal page As Integer)

        'paste whatever is on the clipboard
        Dim i As Integer
        Dim ObjNo As Integer
        Dim PictNo As Integer
        Dim FSO As Scripting.FileSystemObject
        FSO = New Scripting.FileSystemObject
        FSO = CreateObject("Scripting.FileSystemObject")
        Dim M As String
        Dim F As System.Drawing.Font

        ' Header and footer are overwritten only on an internal paste. Items are added to free
        ' slots, and existing items stay.
        If MaxClip() Then

            'Optional copy clipboard data and pageno
            Header(page - 1) = ClipHeader
            HeaderF(page - 1) = ClipHeaderF
            Footer(page - 1) = ClipFooter
            FooterF(page - 1) = ClipFooterF

            'deselect all
            For i = 0 To 99
                SelObj(i) = 0
            Next i

            'for objects in object array
            For i = 0 To ClipNumber - 1
                'find lowest unoccupied object entry
                ObjNo = PtrToNextFreeObject(page - 1)
                ObjX0(page - 1, ObjNo) = ClipX0(i)
                ObjX1(page - 1, ObjNo) = ClipX1(i)
                ObjY0(page - 1, ObjNo) = ClipY0(i)
                ObjY1(page - 1, ObjNo) = ClipY1(i)
                ' ObjIs of ObjNo is set before the second PtrToNextFreeObject call further down,
                ' so ObjNo already counts as occupied there.
                ObjIs(page - 1, ObjNo) = ClipIs(i)
                Suffix(page - 1, ObjNo) = ClipSx(i)
                ' Pasted items become the selection, holding their type value in SelObj.
                SelObj(ObjNo) = ClipIs(i)
                ObjPtr = ObjNo			'no of selected object
                ObjDt(page - 1, ObjNo) = ClipD0(i)
                If ObjIs(page - 1, ObjNo) = 1 Then FSO.CopyFile(DocPath & "\MiniClip\clip" & LTrim(Str(i)), ItemsPath & "PMB" & LTrim(Str(100 * (page - 1) + ObjNo)) & ClipSx(i), True)
                If ObjIs(page - 1, ObjNo) = 2 Then FSO.CopyFile(DocPath & "\MiniClip\clip" & LTrim(Str(i)), ItemsPath & "PMB" & LTrim(Str(100 * (page - 1) + ObjNo)), True)
                If ObjIs(page - 1, ObjNo) = 3 Then FSO.CopyFile(DocPath & "\MiniClip\clip" & LTrim(Str(i)), ItemsPath & "PMB" & LTrim(Str(100 * (page - 1) + ObjNo)) & ClipSx(i), True)
                If ObjIs(page - 1, ObjNo) = 10 Then FSO.CopyFile(DocPath & "\MiniClip\clip" & LTrim(Str(i)), ItemsPath & "PMB" & LTrim(Str(100 * (page - 1) + ObjNo)) & ClipSx(i), True)
                If ObjIs(page - 1, ObjNo) = 14 Then
                    FSO.CopyFile(DocPath & "\MiniClip\clip" & LTrim(Str(i)), ItemsPath & "PMB" & LTrim(Str(100 * (page - 1) + ObjNo)) & ClipSx(i), True)
                    FSO.CopyFile(DocPath & "\MiniClip\clip" & LTrim(Str(i)) & "pict.bmp", ItemsPath & "PMB" & LTrim(Str(100 * (page - 1) + ObjNo)) & "pict.bmp", True)
                    ' add / change MaxTeoSounds command to reflect other key changes
                    M = ObjDt(page - 1, ObjNo)
                    ' MaxTeoSounds already counts this new item, so it gets the next number after
                    ' the existing ones. With two type 14 items already on the page it becomes "
                    ' 3". The Right part keeps the comma and every field after the first.
                    ObjDt(page - 1, ObjNo) = Str(MaxTeoSounds(page - 1)) & Right(M, Len(M) - Len(nthfield(M, 1)))
                    PictNo = PtrToNextFreeObject(page - 1)		'for pictorial part
                    M = ObjDt(page - 1, ObjNo)
                    ' Rebuilds ObjDt as "number,slot" so it points at the pictorial part's new
                    ' slot on this page. Any fields after the second are dropped.
                    ObjDt(page - 1, ObjNo) = nthfield(M, 1) & "," & LTrim(Str(PictNo))
                    ' Advancing i here consumes the clip entry that SetClipData wrote right after
                    ' the type 14 item.
                    i = i + 1       'next clip entry holds the pictorial part
                    ObjX0(page - 1, PictNo) = ClipX0(i)
                    ObjX1(page - 1, PictNo) = ClipX1(i)
                    ObjY0(page - 1, PictNo) = ClipY0(i)
                    ObjY1(page - 1, PictNo) = ClipY1(i)
                    ObjIs(page - 1, PictNo) = ClipIs(i)
                    ObjDt(page - 1, PictNo) = ClipD0(i)
                    SelObj(PictNo) = ClipIs(i)
                    FSO.CopyFile(DocPath & "\MiniClip\clip" & LTrim(Str(i)), ItemsPath & "PMB" & LTrim(Str(100 * (page - 1) + PictNo)), True)
                End If
            Next i

            'redraw page
            Draw2Pict(page - 1)

        Else

            'no clip data and pageno
            'Look and see if there is a test file to paste
            If Clipboard.ContainsData(DataFormats.Text) Then
                For i = 0 To 99
                    SelObj(i) = 0
                Next i
                'find lowest unoccupied object entry
                ObjPtr = PtrToNextFreeObject(page - 1)
                ' A new text item fills the canvas: from x = 2 and y = 2 + HFht to 30 short of the
                ' width and height.
                ObjX0(page - 1, ObjPtr) = 2
                ObjY0(page - 1, ObjPtr) = 2 + HFht
                ObjX1(page - 1, ObjPtr) = MainForm.CanM0.Width - 30
                ObjY1(page - 1, ObjPtr) = MainForm.CanM0.Height - 30
                ' EdFM serves as a scratch editor. Selecting all and replacing it discards
                ' whatever it held before.
                MainForm.EdFM.SelectionStart = 0
                MainForm.EdFM.SelectionLength = Len(MainForm.EdFM.Text)
                ' RTF keeps its own formatting. Plain text is set to 10 point black in the
                ' editor's current font face.
                If Clipboard.GetDataObject.GetDataPresent(DataFormats.Rtf) Then
                    MainForm.EdFM.SelectedRtf = Clipboard.GetDataObject.GetData(DataFormats.Rtf)
                Else
                    MainForm.EdFM.SelectedText = Clipboard.GetDataObject.GetData(DataFormats.Text)
                    MainForm.EdFM.SelectionStart = 0
                    MainForm.EdFM.SelectionLength = Len(MainForm.EdFM.Text)
                    F = MainForm.EdFM.Font
                    MainForm.EdFM.SelectionFont = New Font(F.Name, 10)
                    MainForm.EdFM.SelectionColor = Color.FromArgb(0, 0, 0)
                End If
                'save this in internal textbox
                MainForm.EdFM.SaveFile(ItemsPath & "PMB" & LTrim(Str(ObjPtr + 100 * (page - 1))), RichTextBoxStreamType.RichText)
                ObjIs(page - 1, ObjPtr) = 2
                SelObj(ObjPtr) = 2
                X0sel = ObjX0(page - 1, ObjPtr) : Y0sel = ObjY0(page - 1, ObjPtr)
                X1sel = ObjX1(page - 1, ObjPtr) : Y1sel = ObjY1(page - 1, ObjPtr)
                Draw2Pict(page - 1)
            End If
            'From here take the Picture object
            If Clipboard.ContainsData(DataFormats.Bitmap) Then
                For i = 0 To 99
                    SelObj(i) = 0
                Next i
                ' AddPicture takes the 1-based page.
                AddPicture(Clipboard.GetDataObject.GetData(DataFormats.Bitmap), page)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Order matters here. UndoSet and MainCopy both copy the item files before the loop below
    ''' deletes them.
    ''' </summary>
    Public Sub MainCut(ByVal page As Integer)
        'Cut all items of the page to the clipboard
        Dim i As Integer
        Dim s As String
        Dim FSO As Scripting.FileSystemObject
        FSO = New Scripting.FileSystemObject
        FSO = CreateObject("Scripting.FileSystemObject")

        UndoFlag = True     'permit undo for cut function
        UndoSet(page - 1)   'set undo tables to page to be cut
        MainCopy(page)

        For i = 0 To 99
            'Must take care to physically remove all associated files
            If ObjIs(page - 1, i) = 1 Then
                s = ItemsPath & "PMB" & LTrim(Str(100 * (page - 1) + i)) & Suffix(page - 1, i)
                If FSO.FileExists(s) Then Kill(s)
            End If
            ' Type 15 files are deleted here even though MainCopy does not copy type 15 entries.
            If ObjIs(page - 1, i) = 2 Or ObjIs(page - 1, i) = 15 Then
                s = ItemsPath & "PMB" & LTrim(Str(100 * (page - 1) + i))
                If FSO.FileExists(s) Then Kill(s)
            End If
            If ObjIs(page - 1, i) = 3 Then
                s = ItemsPath & "PMB" & LTrim(Str(100 * (page - 1) + i)) & Suffix(page - 1, i)
                If FSO.FileExists(s) Then Kill(s)
            End If
            If ObjIs(page - 1, i) = 10 Then
                s = ItemsPath & "PMB" & LTrim(Str(100 * (page - 1) + i)) & Suffix(page - 1, i)
                If FSO.FileExists(s) Then Kill(s)
            End If
            If ObjIs(page - 1, i) = 14 Then
                s = ItemsPath & "PMB" & LTrim(Str(100 * (page - 1) + i)) & Suffix(page - 1, i)
                If FSO.FileExists(s) Then Kill(s)
                s = ItemsPath & "PMB" & LTrim(Str(100 * (page - 1) + i)) & "pict.bmp"
                If FSO.FileExists(s) Then Kill(s)
                'need to find the original position of the TEO picture box as a possible
                RenumberTeoSounds(page - 1, Val(nthfield(ObjDt(page - 1, i), 1)))
            End If
            'then deselect whether dead or not
            'Remember to renumber any TEO Pict boxes which might be affected by this deletion
            ObjIs(page - 1, i) = 0
            ObjX0(page - 1, i) = 0
            ObjY0(page - 1, i) = 0
            ObjX1(page - 1, i) = 0
            ObjY1(page - 1, i) = 0
            ObjDt(page - 1, i) = ""
            Suffix(page - 1, i) = ""
        Next i

        'clear Header and Footer
        Header(page - 1) = "" : HeaderF(page - 1) = 0 : Footer(page - 1) = "" : FooterF(page - 1) = 0

        'redraw page
        Draw2Pict(page - 1)

    End Sub

    ''' <summary>
    ''' Same as MainCut without the clipboard copy. Undo is the only way back.
    ''' </summary>
    Public Sub MainClear(ByVal page As Integer)
        'delete all items from the page
        Dim i As Integer
        Dim s As String
        Dim FSO As Scripting.FileSystemObject
        FSO = New Scripting.FileSystemObject
        FSO = CreateObject("Scripting.FileSystemObject")

        UndoFlag = True     'permit undo for clear function
        UndoSet(page - 1)   'set undo tables to page to be cleared

        For i = 0 To 99
            'Must take care to physically remove all associated files
            If ObjIs(page - 1, i) = 1 Then
                s = ItemsPath & "PMB" & LTrim(Str(100 * (page - 1) + i)) & Suffix(page - 1, i)
                If FSO.FileExists(s) Then Kill(s)
            End If
            'if there is a file of that object, try to kill it
            If ObjIs(page - 1, i) = 2 Or ObjIs(page - 1, i) = 15 Then
                s = ItemsPath & "PMB" & LTrim(Str(100 * (page - 1) + i))
                If FSO.FileExists(s) Then Kill(s)
            End If
            If ObjIs(page - 1, i) = 3 Then
                s = ItemsPath & "PMB" & LTrim(Str(100 * (page - 1) + i)) & Suffix(page - 1, i)
                If FSO.FileExists(s) Then Kill(s)
            End If
            'Remember to include Sound objects
            If ObjIs(page - 1, i) = 10 Then
                s = ItemsPath & "PMB" & LTrim(Str(100 * (page - 1) + i)) & Suffix(page - 1, i)
                If FSO.FileExists(s) Then Kill(s)
            End If
            If ObjIs(page - 1, i) = 14 Then
                s = ItemsPath & "PMB" & LTrim(Str(100 * (page - 1) + i)) & Suffix(page - 1, i)
                If FSO.FileExists(s) Then Kill(s)
                s = ItemsPath & "PMB" & LTrim(Str(100 * (page - 1) + i)) & "pict.bmp"
                If FSO.FileExists(s) Then Kill(s)
                'need to find the original position of the TEO picture box as a possible
                RenumberTeoSounds(page - 1, Val(nthfield(ObjDt(page - 1, i), 1)))
            End If
            'then deselect whether dead or not
            'Remember to renumber any TEO Pict boxes which might be affected by this deletion
            ObjIs(page - 1, i) = 0
            ObjX0(page - 1, i) = 0
            ObjY0(page - 1, i) = 0
            ObjX1(page - 1, i) = 0
            ObjY1(page - 1, i) = 0
            ObjDt(page - 1, i) = ""
        Next i

        'clear Header and Footer
        Header(page - 1) = "" : HeaderF(page - 1) = 0 : Footer(page - 1) = "" : FooterF(page - 1) = 0

        'redraw page
        Draw2Pict(page - 1)

    End Sub

    ''' <summary>
    ''' sait is a 0-based page index. Every type 14 item whose first ObjDt field is above pointer
    ''' drops by one. With numbers 1, 2 and 3 and 2 removed, 3 becomes 2. The rest of ObjDt is kept.
    ''' </summary>
    Public Sub RenumberTeoSounds(ByVal sait As Integer, ByVal pointer As Integer)

        'called when a TEO picture is removed
        'must reduce pointers to TEO pictures by one over remaining object array as required
        Dim i, n, nn As Integer
        Dim s As String

        For i = 0 To 99
            If ObjIs(sait, i) = 14 Then
                n = Val(nthfield(ObjDt(sait, i), 1))
                If n > pointer Then
                    s = ObjDt(sait, i)
                    ObjDt(sait, i) = Str(n - 1) & Right(s, Len(s) - Len(nthfield(s, 1)))
                End If
            End If
        Next i

    End Sub

    ''' <summary>
    ''' Counts the type 14 items on a 0-based page, from 0 to 100.
    ''' </summary>
    Public Function MaxTeoSounds(ByVal Sait As Integer)
        Dim i, n As Integer
        For i = 0 To 99
            If ObjIs(Sait, i) = 14 Then n = n + 1
        Next i
        MaxTeoSounds = n
    End Function

    ''' <summary>
    ''' seit is the 0-based target page and DragSourcePage the 1-based source. Page indexes above 23
    ''' are album pages whose files live under DocPath\MBAlbum\LastAlbum\. When source and target
    ''' are the same, nothing is copied, but the page is redrawn and DragSourcePage is still reset
    ''' to 0.
    ''' </summary>
    Public Sub MainInDrop(ByVal seit As Integer)
        'copy/drop objects from a page to the working page/or to a new page with MEB.
        'Both pages are now in memory
        Dim i, n, j, k As Integer
        Dim M As String
        Dim MSx As String
        Dim FSO As Scripting.FileSystemObject
        FSO = New Scripting.FileSystemObject
        FSO = CreateObject("Scripting.FileSystemObject")

        'first make sure that the source and target pages are different
        If DragSourcePage - 1 <> seit Then
            'then check Can Copy Header flag.  If page  DragSourcePage-1 > 23 then no copy of header
            If Not (DragSourcePage - 1 > 23 And DlgAlbum.CkBNoCopy.Checked) Then
                Header(seit) = Header(DragSourcePage - 1)       'copies all Header info on drag drop
                HeaderF(seit) = HeaderF(DragSourcePage - 1)
                Footer(seit) = Footer(DragSourcePage - 1)       'copies all Footer info on drag drop
                FooterF(seit) = FooterF(DragSourcePage - 1)
            End If

            'now must set up the source and target Itempath of the various files
            Dim Spath, tpath As String
            Spath = ItemsPath : tpath = ItemsPath			'default before album pages
            If DragSourcePage - 1 > 23 Then Spath = DocPath & "\MBAlbum\" & LastAlbum & "\"
            If seit > 23 Then tpath = DocPath & "\MBAlbum\" & LastAlbum & "\"

            'First deal with any objects of =/= 0 or 15
            For i = 0 To 99			'for each object on the source page
                ' Items are appended to free slots on the target. Existing items on the target
                ' stay.
                If ObjIs(DragSourcePage - 1, i) > 0 And Not ObjIs(DragSourcePage - 1, i) = 15 Then
                    SelObj(i) = 0		'deselect the object ?
                    'find next lowest free object on target page
                    j = PtrToNextFreeObject(seit)
                    'j points to next free slot		
                    ObjDt(seit, j) = ObjDt(DragSourcePage - 1, i)
                    ObjX0(seit, j) = ObjX0(DragSourcePage - 1, i)
                    ObjY0(seit, j) = ObjY0(DragSourcePage - 1, i)
                    ObjX1(seit, j) = ObjX1(DragSourcePage - 1, i)
                    ObjY1(seit, j) = ObjY1(DragSourcePage - 1, i)
                    ObjIs(seit, j) = ObjIs(DragSourcePage - 1, i)
                    MSx = Suffix(DragSourcePage - 1, i)
                    If ObjIs(DragSourcePage - 1, i) = 1 Then
                        Suffix(seit, j) = MSx
                        FSO.CopyFile(Spath & "PMB" & LTrim(Str((100 * (DragSourcePage - 1)) + i)) & MSx, tpath & "PMB" & LTrim(Str(100 * seit + j)) & MSx, True)
                    End If
                    If ObjIs(DragSourcePage - 1, i) = 2 Or ObjIs(DragSourcePage - 1, i) = 15 Then
                        FSO.CopyFile(Spath & "PMB" & LTrim(Str((100 * (DragSourcePage - 1)) + i)), tpath & "PMB" & LTrim(Str((100 * seit) + j)), True)
                    End If
                    If ObjIs(DragSourcePage - 1, i) = 3 Then
                        Suffix(seit, j) = MSx
                        FSO.CopyFile(Spath & "PMB" & LTrim(Str((100 * (DragSourcePage - 1)) + i)) & MSx, tpath & "PMB" & LTrim(Str((100 * seit) + j)) & MSx, True)
                    End If
                    If ObjIs(DragSourcePage - 1, i) = 10 Then
                        Suffix(seit, j) = MSx
                        FSO.CopyFile(Spath & "PMB" & LTrim(Str((100 * (DragSourcePage - 1)) + i)) & MSx, tpath & "PMB" & LTrim(Str((100 * seit) + j)) & MSx, True)
                    End If
                    If ObjIs(DragSourcePage - 1, i) = 14 Then
                        Suffix(seit, j) = MSx
                        FSO.CopyFile(Spath & "PMB" & LTrim(Str((100 * (DragSourcePage - 1)) + i)) & MSx, tpath & "PMB" & LTrim(Str((100 * seit) + j)) & MSx, True)
                        FSO.CopyFile(Spath & "PMB" & LTrim(Str((100 * (DragSourcePage - 1)) + i)) & "pict.bmp", tpath & "PMB" & LTrim(Str((100 * seit) + j)) & "pict.bmp", True)
                        'add / change MaxTeoSounds command to reflect other key changes
                        M = ObjDt(seit, j)
                        ' Same renumbering as in MainPaste: the copy takes the TEO number equal to
                        ' the count on the target page.
                        ObjDt(seit, j) = Str(MaxTeoSounds(seit)) & Right(M, Len(M) - Len(nthfield(M, 1)))
                        n = PtrToNextFreeObject(seit)		'for pictorial part
                        M = ObjDt(seit, j)
                        ObjDt(seit, j) = nthfield(M, 1) & "," & Str(n)
                        'copy pictorial part
                        k = Val(nthfield(ObjDt(DragSourcePage - 1, i), 2))
                        ObjDt(seit, n) = ObjDt(DragSourcePage - 1, k)
                        ObjX0(seit, n) = ObjX0(DragSourcePage - 1, k)
                        ObjY0(seit, n) = ObjY0(DragSourcePage - 1, k)
                        ObjX1(seit, n) = ObjX1(DragSourcePage - 1, k)
                        ObjY1(seit, n) = ObjY1(DragSourcePage - 1, k)
                        ObjIs(seit, n) = ObjIs(DragSourcePage - 1, k)
                        SelObj(n) = ObjIs(DragSourcePage - 1, k)
                        FSO.CopyFile(Spath & "PMB" & LTrim(Str((100 * (DragSourcePage - 1)) + k)), tpath & "PMB" & LTrim(Str((100 * seit) + n)), True)
                    End If
                End If
            Next i

        End If

        'redraw page
        Draw2Pict(seit)

        'reset drag source flag and page
        DragSourcePage = 0

    End Sub

    ''' <summary>
    ''' sait is 0-based. Text and a bitmap can both be added from one drop. A file drop is looked at
    ''' only when no bitmap is present, and only its first file is used.
    ''' </summary>
    Public Sub MainExDrop(ByVal sait As Integer, ByVal e As System.Windows.Forms.DragEventArgs)
        Dim i As Integer
        Dim files() As String
        Dim test As Image

        If e.Data.GetDataPresent(DataFormats.Text) Then
            For i = 0 To 99
                SelObj(i) = 0
            Next i
            ObjPtr = PtrToNextFreeObject(sait)
            ObjX0(sait, ObjPtr) = 2
            ObjY0(sait, ObjPtr) = 2 + HFht
            ObjX1(sait, ObjPtr) = MainForm.CanM0.Width - 30
            ObjY1(sait, ObjPtr) = MainForm.CanM0.Height - 30
            MainForm.EdFM.SelectionStart = 0
            MainForm.EdFM.SelectionLength = Len(MainForm.EdFM.Text)
            If e.Data.GetDataPresent(DataFormats.Rtf) Then
                MainForm.EdFM.SelectedRtf = e.Data.GetData(DataFormats.Rtf)
            Else
                MainForm.EdFM.SelectedText = e.Data.GetData(DataFormats.Text)
                MainForm.EdFM.SelectionStart = 0
                MainForm.EdFM.SelectionLength = Len(MainForm.EdFM.Text)
                Dim F As Font
                F = MainForm.EdFM.Font
                MainForm.EdFM.SelectionFont = New Font(F.Name, 10)
                MainForm.EdFM.SelectionColor = Color.FromArgb(0, 0, 0)
            End If
            MainForm.EdFM.SaveFile(ItemsPath & "PMB" & LTrim(Str(ObjPtr + 100 * (sait))), RichTextBoxStreamType.RichText)
            ObjIs(sait, ObjPtr) = 2
            SelObj(ObjPtr) = 2
            Draw2Pict(sait)
        End If

        If e.Data.GetDataPresent(DataFormats.Bitmap) Then
            For i = 0 To 99
                SelObj(i) = 0
            Next i
            AddPicture(e.Data.GetData(DataFormats.Bitmap), sait + 1)
        Else
            If e.Data.GetDataPresent(DataFormats.FileDrop) Then
                files = e.Data.GetData(DataFormats.FileDrop)
                Try
                    ' Trial load so that a file that is not an image shows a message instead of
                    ' adding an item. Dispose releases the file that FromFile holds open.
                    test = System.Drawing.Image.FromFile(files(0))
                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                    Exit Sub
                End Try
                test.Dispose()
                For i = 0 To 99
                    SelObj(i) = 0
                Next i
                ' all OK, so paste it in
                AddPicture(System.Drawing.Image.FromFile(files(0)), sait + 1)
            End If
        End If
    End Sub

    ''' <summary>
    ''' True only when the clipboard text equals the token that SetClipData last wrote to ClipCheck.
    ''' Any later clipboard text from elsewhere makes the paste an outside paste.
    ''' </summary>
    Public Function MaxClip() As Boolean

        Dim FSO As Scripting.FileSystemObject
        Dim MaxClipData As Boolean
        Dim S1, S2 As String
        Dim ClipFile As Integer

        FSO = New Scripting.FileSystemObject
        MaxClipData = False
        If Clipboard.ContainsData(DataFormats.Text) Then
            S1 = Clipboard.GetDataObject.GetData(DataFormats.Text)
            FSO = CreateObject("Scripting.FileSystemObject")
            If FSO.FileExists(DocPath & "\MiniClip\ClipCheck") Then
                ClipFile = FreeFile()
                FileOpen(ClipFile, DocPath & "\MiniClip\ClipCheck", OpenMode.Input)
                S2 = ExtractString(LineInput(ClipFile))
                FileClose(ClipFile)
            End If
            If S1 = S2 Then MaxClipData = True
        End If
        MaxClip = MaxClipData

    End Function

    ''' <summary>
    ''' page is 0-based. Only one undo page is held. Each call overwrites the saved arrays and the
    ''' Undo&lt;slot&gt; files from the last call.
    ''' </summary>
    Public Sub UndoSet(ByVal page As Integer)
        'make copy of whole page (graphics contents and all)
        Dim i As Integer
        Dim FSO As Scripting.FileSystemObject
        FSO = New Scripting.FileSystemObject
        FSO = CreateObject("Scripting.FileSystemObject")
        Dim S As String

        UndoPage = page
        'save Header & Footer data
        UndoHeader = Header(page) : UndoHeaderF = HeaderF(page)
        UndoFooter = Footer(page) : UndoFooterF = FooterF(page)
        'save Object data
        For i = 0 To 99
            UndoX0(i) = ObjX0(page, i) : UndoX1(i) = ObjX1(page, i)
            UndoY0(i) = ObjY0(page, i) : UndoY1(i) = ObjY1(page, i)
            UndoIs(i) = ObjIs(page, i)
            UndoD0(i) = ObjDt(page, i) : UndoSx(i) = Suffix(page, i)
            'various files must be copied separately as well
            If ObjIs(page, i) = 1 Then FSO.CopyFile(ItemsPath & "PMB" & LTrim(Str(100 * page + i)) & Suffix(page, i), DocPath & "\MiniUndo\Undo" & LTrim(Str(i)), True)
            If ObjIs(page, i) = 2 Or ObjIs(page, i) = 15 Then FSO.CopyFile(ItemsPath & "PMB" & LTrim(Str(100 * page + i)), DocPath & "\MiniUndo\Undo" & LTrim(Str(i)), True)
            If ObjIs(page, i) = 3 Then FSO.CopyFile(ItemsPath & "PMB" & LTrim(Str(100 * page + i)) & Suffix(page, i), DocPath & "\MiniUndo\Undo" & LTrim(Str(i)), True)
            'Remember those userSounds as well
            If ObjIs(page, i) = 10 Then FSO.CopyFile(ItemsPath & "PMB" & LTrim(Str(100 * page + i)) & Suffix(page, i), DocPath & "\MiniUndo\Undo" & LTrim(Str(i)), True)
            If ObjIs(page, i) = 14 Then
                FSO.CopyFile(ItemsPath & "PMB" & LTrim(Str(100 * page + i)) & Suffix(page, i), DocPath & "\MiniUndo\Undo" & LTrim(Str(i)), True)
                FSO.CopyFile(ItemsPath & "PMB" & LTrim(Str(100 * page + i)) & "pict.bmp", DocPath & "\MiniUndo\Undo" & LTrim(Str(i)) & "pict.bmp", True)
            End If
            'Remember to save the copied Sound pictorial objects which depend on associated sound objects(type 14).
            'Don't get it wrong.  Sound objects are 00 to 63.  Pictorial objects from 64 on.
        Next i

    End Sub

    ''' <summary>
    ''' Restores the arrays and files saved by UndoSet into UndoPage. Files are copied back only for
    ''' slots whose saved type needs one.
    ''' </summary>
    Public Sub Undoget()
        'get copy of saved page graphics set
        Dim i As Integer

        'get Header & Footer data back
        Header(UndoPage) = UndoHeader : HeaderF(UndoPage) = UndoHeaderF
        Footer(UndoPage) = UndoFooter : FooterF(UndoPage) = UndoFooterF
        'get Object data back
        For i = 0 To 99
            ObjX0(UndoPage, i) = UndoX0(i) : ObjX1(UndoPage, i) = UndoX1(i)
            ObjY0(UndoPage, i) = UndoY0(i) : ObjY1(UndoPage, i) = UndoY1(i)
            ObjIs(UndoPage, i) = UndoIs(i)
            ObjDt(UndoPage, i) = UndoD0(i) : Suffix(UndoPage, i) = UndoSx(i)
            'various files must be copied separately as well
            If ObjIs(UndoPage, i) = 1 Then FileCopy(DocPath & "\MiniUndo\Undo" & LTrim(Str(i)), ItemsPath & "PMB" & LTrim(Str(100 * UndoPage + i)) & UndoSx(i))
            If ObjIs(UndoPage, i) = 2 Or ObjIs(UndoPage, i) = 15 Then FileCopy(DocPath & "\MiniUndo\Undo" & LTrim(Str(i)), ItemsPath & "PMB" & LTrim(Str(100 * UndoPage + i)))
            If ObjIs(UndoPage, i) = 3 Then FileCopy(DocPath & "\MiniUndo\Undo" & LTrim(Str(i)), ItemsPath & "PMB" & LTrim(Str(100 * UndoPage + i)) & UndoSx(i))
            'Remember those userSounds as well
            If ObjIs(UndoPage, i) = 10 Then FileCopy(DocPath & "\MiniUndo\Undo" & LTrim(Str(i)), ItemsPath & "PMB" & LTrim(Str(100 * UndoPage + i)) & UndoSx(i))
            If ObjIs(UndoPage, i) = 14 Then
                FileCopy(DocPath & "\MiniUndo\Undo" & LTrim(Str(i)), ItemsPath & "PMB" & LTrim(Str(100 * UndoPage + i)) & UndoSx(i))
                FileCopy(DocPath & "\MiniUndo\Undo" & LTrim(Str(i)) & "pict.bmp", ItemsPath & "PMB" & LTrim(Str(100 * UndoPage + i)) & "pict.bmp")
            End If
            'Remember to get back the copied Sound pictorial objects which depend on associated sound objects(type 14).
            'Don't get it wrong.  Sound objects are 00 to 63.  Pictorial objects from 64 on.
        Next i

    End Sub

End Module
