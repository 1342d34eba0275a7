' Editor-form handlers for the clipboard, keyboard editing and the vector-shape side panel of a
' page made of 100 object slots. PrepareClip copies the selection to the clipboard and, when
' cutting, deletes each selected object's files and clears its slot; CutIt and the Ctrl/Back keys
' route through it. The Vect* routines move fill, outline, font and polygon settings between the
' globals, the definition strings PolyDef and MtextDef, the modal DlgFillInPalette and the preview
' canvases. Each settings change parses the current definition first, edits the globals,
' re-serializes, redraws the preview and then applies the result to the selected object.
Imports System.Drawing.Graphics
Imports System.Drawing.Drawing2D
Imports Scripting
Imports MCI
Imports Microsoft.Win32
Imports IWshRuntimeLibrary

Partial Public Class FrmEdit
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "
#End Region

    ''' <summary>
    ''' Copies the selection to the clipboard; modus 1 also deletes the selected objects. Object
    ''' files are named "PMB" plus 100*(SelPage-1)+slot, so page 2, slot 7 gives "PMB107"; LTrim
    ''' strips the leading space that Str puts before non-negative numbers.
    ''' </summary>
    Private Sub PrepareClip(ByVal modus As Integer)
        Dim i As Integer
        Dim FS As Scripting.FileSystemObject
        Dim img As System.Drawing.Bitmap
        Dim BackupIs(99) As Integer

        FS = New Scripting.FileSystemObject
        FS = CreateObject("Scripting.FileSystemObject")

        ' With a single selection, the first selected slot becomes ObjPtr; setting i to 99 ends
        ' the loop at the next step. Type 1 puts that object's image file on the clipboard and
        ' type 2 puts its text, loaded through MainForm.EdFM.
        If MultiSel = 1 Then
            For i = 0 To 99
                If SelObj(i) > 0 Then
                    ObjPtr = i : i = 99
                End If
            Next i
            If ObjIs(SelPage - 1, ObjPtr) = 1 Then
                img = Image.FromFile(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)) & Suffix(SelPage - 1, ObjPtr))

                Clipboard.SetDataObject(img, True)
                img.Dispose()
            End If
            If ObjIs(SelPage - 1, ObjPtr) = 2 Then
                MainForm.EdFM.LoadFile(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)))
                Clipboard.SetDataObject(MainForm.EdFM.Text)
            End If
        End If

        ' Types 14 and 15 come in linked pairs: field 2 of a type 14 entry's ObjDt holds the slot
        ' of its partner. Selecting either half pulls the other in, so the pair is copied or cut
        ' together.
        For i = 0 To 99
            If SelObj(i) > 0 Then
                If ObjIs(SelPage - 1, i) = 14 Then
                    Dim n As Integer
                    n = Val(nthfield(ObjDt(SelPage - 1, i), 2))
                    SelObj(n) = ObjIs(SelPage - 1, n)
                End If
                If ObjIs(SelPage - 1, i) = 15 Then
                    Dim j As Integer
                    For j = 0 To 99
                        If ObjIs(SelPage - 1, j) = 14 Then
                            If Val(nthfield(ObjDt(SelPage - 1, j), 2)) = i Then
                                SelObj(j) = ObjIs(SelPage - 1, j)
                                j = 99
                            End If
                        End If
                    Next j
                End If
            End If
        Next i

        ' MultiSel must be recounted here because the pairing loop may have added objects.
        CalcMultiSel()

        ' For several objects, unselected slots are blanked for the time of Draw2Pict, which
        ' renders the page into the ThumB bitmap that is loaded back as the clipboard picture. The
        ' saved types are then restored.
        If MultiSel > 1 Then 'Multiobjektauswahl
            For i = 0 To 99
                BackupIs(i) = ObjIs(SelPage - 1, i)
                If SelObj(i) = 0 Then ObjIs(SelPage - 1, i) = 0
            Next
            Draw2Pict(SelPage - 1)
            img = Image.FromFile(ItemsPath & "ThumB" & LTrim(Str(SelPage - 1)) & ".bmp")
            Clipboard.SetDataObject(img, True)
            img.Dispose()
            For i = 0 To 99
                ObjIs(SelPage - 1, i) = BackupIs(i)
            Next
            SetClipData(SelPage)
        End If

        ' Cutting deletes each object's backing files, then zeroes its coordinates, type and data
        ' so the slot counts as empty. Types 2 and 15 have files without a suffix; type 14 also
        ' has a companion "pict.bmp".
        If modus = 1 Then
            For i = 0 To 99
                If SelObj(i) > 0 Then
                    Dim LoadPath As String
                    If ObjIs(SelPage - 1, i) = 1 Then
                        LoadPath = ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + i) & Suffix(SelPage - 1, i))
                        If FS.FileExists(LoadPath) Then Kill(LoadPath)
                    End If
                    If (ObjIs(SelPage - 1, i) = 2 Or ObjIs(SelPage - 1, i) = 15) Then
                        LoadPath = ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + i))
                        If FS.FileExists(LoadPath) Then Kill(LoadPath)
                    End If

                    If ObjIs(SelPage - 1, i) = 3 Then
                        LoadPath = ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + i)) & Suffix(SelPage - 1, i)
                        If FS.FileExists(LoadPath) Then Kill(LoadPath)
                    End If
                    ' The movie player and the MCI device are closed before the media file is
                    ' deleted.
                    If ObjIs(SelPage - 1, i) = 10 Then
                        DlgMovie.MP.FileName = ""
                        MainForm.MCIwave.Command = "Close"
                        LoadPath = ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + i)) & Suffix(SelPage - 1, i)
                        If FS.FileExists(LoadPath) Then Kill(LoadPath)
                    End If
                    If ObjIs(SelPage - 1, i) = 14 Then
                        DlgMovie.MP.FileName = ""
                        MainForm.MCIwave.Command = "Close"
                        LoadPath = ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + i)) & Suffix(SelPage - 1, i)
                        If FS.FileExists(LoadPath) Then Kill(LoadPath)
                        LoadPath = ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + i)) & "pict.bmp"
                        If FS.FileExists(LoadPath) Then Kill(LoadPath)
                    End If
                    ObjX0(SelPage - 1, i) = 0 : ObjY0(SelPage - 1, i) = 0
                    ObjX1(SelPage - 1, i) = 0 : ObjY1(SelPage - 1, i) = 0
                    ObjIs(SelPage - 1, i) = 0 : ObjDt(SelPage - 1, i) = ""
                End If
            Next i
        End If
    End Sub

    Private Sub mnuCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCut.Click
        CutIt()
    End Sub

    ''' <summary>
    ''' Takes an undo snapshot of the page before PrepareClip(1) removes anything, then resets the
    ''' selection box to -1, meaning nothing is selected.
    ''' </summary>
    Private Sub CutIt()
        UndoFlag = True
        UndoSet(SelPage - 1)
        PrepareClip(1)
        DlgTextPalette.Visible = False
        HideImgTools()
        x0 = -1 : y0 = -1
        X0Sel = -1 : Y0Sel = -1
        X1Sel = -1 : Y1Sel = -1
        MultiSel = 0
        ShowInfo()
        Repaint()
    End Sub

    ''' <summary>
    ''' Keys are ignored while text is being edited (TextIsEdited 1 or 3) or while the mouse is
    ''' dragging.
    ''' </summary>
    Private Sub FrmEdit_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        UndoFlag = False
        Dim j As Integer
        Dim dx, dy As Integer
        Dim EventCheck As Integer

        EventCheck = 0

        If TextIsEdited <> 1 And TextIsEdited <> 3 And Not MouseIsMoved Then

            If MultiSel > 0 Then
                ' Arrow keys nudge every selected object by one pixel.
                If e.KeyCode = System.Windows.Forms.Keys.Left Then dx = -1 : dy = 0 : EventCheck = 1
                If e.KeyCode = System.Windows.Forms.Keys.Right Then dx = 1 : dy = 0 : EventCheck = 1
                If e.KeyCode = System.Windows.Forms.Keys.Up Then dx = 0 : dy = -1 : EventCheck = 1
                If e.KeyCode = System.Windows.Forms.Keys.Down Then dx = 0 : dy = 1 : EventCheck = 1
                If EventCheck = 1 Then
                    ' A move is cancelled per axis if it would push the box to the left edge, the
                    ' right edge, or into the HFht band at the top or bottom. Zeroing dx or dy
                    ' keeps the objects in step with the box.
                    If X0Sel + dx > 0 And X1Sel + dx < CanE.Width Then
                        X0Sel = X0Sel + dx : X1Sel = X1Sel + dx
                    Else
                        dx = 0
                    End If
                    If Y0Sel + dy > HFht And Y1Sel + dy < (CanE.Height - HFht) Then
                        Y0Sel = Y0Sel + dy : Y1Sel = Y1Sel + dy
                    Else
                        dy = 0
                    End If

                    For j = 0 To 99
                        If SelObj(j) > 0 Then
                            ObjX0(SelPage - 1, j) = ObjX0(SelPage - 1, j) + dx
                            ObjX1(SelPage - 1, j) = ObjX1(SelPage - 1, j) + dx
                            ObjY0(SelPage - 1, j) = ObjY0(SelPage - 1, j) + dy
                            ObjY1(SelPage - 1, j) = ObjY1(SelPage - 1, j) + dy
                        End If
                    Next
                End If
            End If
            If e.Control Then
                If e.KeyCode = System.Windows.Forms.Keys.C Then PrepareClip(0) : Repaint()
                If e.KeyCode = System.Windows.Forms.Keys.V Then PasteIt()
                If e.KeyCode = System.Windows.Forms.Keys.X Then CutIt()
            End If

            ' Backspace cuts only when a selection box exists.
            If e.KeyCode = System.Windows.Forms.Keys.Back Then If X0Sel > 0 Then CutIt()
            ' With toolbar button 0 pushed, the Menu key cycles ObjPtr to the next non-empty slot
            ' after the current one. It wraps to the first non-empty slot and becomes -1 on an
            ' empty page.
            If e.KeyCode = System.Windows.Forms.Keys.Menu Then
                If ToolBar1.Buttons(0).Pushed = True Then
                    Dim LSPtr As Integer
                    LSPtr = ObjPtr + 1
                    j = LSPtr
                    Do While (j <= 99)
                        If ObjIs(SelPage - 1, j) <> 0 Then ObjPtr = j : j = 99
                        j = j + 1
                    Loop
                    ' If the forward search found nothing, ObjPtr is unchanged and equals LSPtr-1,
                    ' which triggers the wrap. Example: objects in slots 3 and 8 with ObjPtr 8
                    ' give LSPtr 9, no hit, then ObjPtr 3.
                    If ObjPtr + 1 = LSPtr Then
                        ObjPtr = -1
                        For j = 0 To 99
                            If ObjIs(SelPage - 1, j) <> 0 Then
                                ObjPtr = j
                                j = 99
                            End If
                        Next
                    End If

                    If ObjPtr > -1 Then
                        ' Without Shift the cycled object replaces the selection; with Shift it is
                        ' added. A lone text object (type 2 or 15) sets TextIsEdited to 2.
                        If (ModifierKeys And Keys.Shift) <> Keys.Shift Then
                            For j = 0 To 99 : SelObj(j) = 0 : Next
                        End If
                        SelObj(ObjPtr) = ObjIs(SelPage - 1, ObjPtr)
                        CalcMultiSel()
                        If MultiSel = 1 Then
                            If SelObj(ObjPtr) = 2 Or SelObj(ObjPtr) = 15 Then
                                TextIsEdited = 2
                            End If
                        End If
                    End If
                End If
            End If

            If MultiSel > 0 Then RecalcXYSel() Else X0Sel = -1 : X1Sel = -1 : Y0Sel = -1 : Y1Sel = -1
            ShowHideTools()
            SttHelp.Text = "" : ShowInfo()
            Repaint()
        End If

    End Sub


    Private Sub TBImg_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TBImg.KeyPress
        ' Keystrokes in TBImg are swallowed unless EdF is visible.
        If Not EdF.Visible Then e.Handled = True

    End Sub


    ''' <summary>
    ''' The spinner value is offset by 105, the centre of the polygon preview, so EditX shows X
    ''' relative to the centre cross. Example: value 130 shows 25 and stores 130 in the point.
    ''' </summary>
    Private Sub littleArrows1_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) _
    Handles littleArrows1.Scroll
        If PointIsSelected Then
            EditX.Text = CStr(littleArrows1.Value - 105)
            EditX.Refresh()
            ' Parsing PolyDef first refreshes the globals, so re-serializing keeps every other
            ' polygon field.
            GetGlobalPolyParameters(PolyDef)
            Dpoly(SelPoint).X = CInt(Val(EditX.Text) + 105)
            VectRedefinePolygone()
            VectRedrawPolygon()
            If X0Sel > -1 Then DefineObject() : Repaint()
        End If
    End Sub

    Public Sub VectHideOutPen()

        ' Switches the panel to multiline-text mode. It hides the outline and polygon editors and
        ' fills the font name, size and text from MainForm.EdFM.
        GetGlobalMtextParameters(MtextDef)
        BvbOut.Visible = False
        CanOutFill.Visible = False
        EdfTextM.Visible = True
        BvbVectFont.Visible = True
        CanVect.Visible = False
        VScrollVect.Visible = False
        EditX.Visible = False
        EditY.Visible = False
        littleArrows1.Visible = False
        littleArrows2.Visible = False
        PanVect.Height = 271

        MainForm.EdFM.Enabled = True
        BvbVectFont.Text = MainForm.EdFM.Font.Name
        ' NoTextChange brackets the write to EdfPenSize made by code.
        NoTextChange = True
        EdfPenSize.Text = Str(MainForm.EdFM.Font.SizeInPoints)
        NoTextChange = False
        EdfTextM.Text = MainForm.EdFM.Text
        MainForm.EdFM.Enabled = False
        EdfTextM.Focus()
    End Sub

    Public Sub VectHidePoly()

        CanVect.Visible = False
        VScrollVect.Visible = False
        EditX.Visible = False
        EditY.Visible = False
        littleArrows1.Visible = False
        littleArrows2.Visible = False
        PanVect.Height = 173

    End Sub


    ''' <summary>
    ''' The dialog opens beside the panel's right edge; ShowDialog blocks, so callers read its
    ''' properties only after it closes.
    ''' </summary>
    Public Sub VectInitDlgFillInPalette()
        GlobalLeft = PanVect.Left + PanVect.Width
        GlobalTop = PanVect.Top
        DlgFillInPalette.ShowDialog()

    End Sub


    ''' <summary>
    ''' Loads the active shape's parameters: button 7 means multiline text, button 5 polygon,
    ''' otherwise a plain vector shape. Fill settings are then edited in the dialog and written
    ''' back.
    ''' </summary>
    Public Sub VectInitIn()
        If vTB.Buttons(7).Pushed Then
            GetGlobalMtextParameters(MtextDef)
            NoTextChange = True
            EdfPenSize.Text = Str(MainForm.EdFM.Font.SizeInPoints)
            NoTextChange = False
        Else
            If vTB.Buttons(5).Pushed Then GetGlobalPolyParameters(PolyDef) Else GetGlobalVectParameters(VectDef)
        End If
        DlgFillInPalette.Palette = InPal
        DlgFillInPalette.c1 = InColor
        DlgFillInPalette.c2 = InColorPal
        DlgFillInPalette.Muster = VectiMuster
        ' A pattern bitmap is passed only when a pattern index is set. The dialog counts gradients
        ' from 0 meaning none, while VectiGrad uses -1 for none, hence the offset of 1.
        If VectiMuster > 0 Then DlgFillInPalette.FMuster = VectPiMuster
        DlgFillInPalette.Gradient = VectiGrad + 1

        VectInitDlgFillInPalette()

        InPal = DlgFillInPalette.Palette
        InColor = DlgFillInPalette.c1
        InColorPal = DlgFillInPalette.c2
        VectiMuster = DlgFillInPalette.Muster
        If VectiMuster > 0 Then VectPiMuster = DlgFillInPalette.FMuster
        VectiGrad = DlgFillInPalette.Gradient - 1

        ' The definition for the active mode is rebuilt from the edited globals before the swatch
        ' and the selected object are updated.
        If vTB.Buttons(5).Pushed Then
            VectRedefinePolygone()
            VectRedrawPolygon()
        Else
            If vTB.Buttons(7).Pushed Then
                PenSize = CInt(Val(EdfPenSize.Text))
                VectRedefineMtext()
            Else
                RedefineVect()
            End If
        End If
        VectUpdateCanInFill()
        If X0Sel > -1 Then DefineObject() : Repaint()

    End Sub

    ''' <summary>
    ''' Outline counterpart of VectInitIn. PenSize is shown in EdfPenSize before the dialog and read
    ''' back from it afterwards.
    ''' </summary>
    Public Sub VectInitOut()
        If vTB.Buttons(5).Pushed Then GetGlobalPolyParameters(PolyDef) Else GetGlobalVectParameters(VectDef)
        DlgFillInPalette.Palette = OutPal
        DlgFillInPalette.c1 = OutColor
        DlgFillInPalette.c2 = OutColorPal
        DlgFillInPalette.Muster = VectoMuster
        NoTextChange = True
        EdfPenSize.Text = Str(PenSize)
        NoTextChange = False
        If VectoMuster > 0 Then DlgFillInPalette.FMuster = VectPoMuster
        DlgFillInPalette.Gradient = VectoGrad + 1

        VectInitDlgFillInPalette()

        OutPal = DlgFillInPalette.Palette
        OutColor = DlgFillInPalette.c1
        OutColorPal = DlgFillInPalette.c2
        VectoMuster = DlgFillInPalette.Muster
        If VectoMuster > 0 Then VectPoMuster = DlgFillInPalette.FMuster
        VectoGrad = DlgFillInPalette.Gradient - 1
        PenSize = CInt(Val(EdfPenSize.Text))
        If vTB.Buttons(5).Pushed Then
            VectRedefinePolygone()
            VectRedrawPolygon()
        Else
            RedefineVect()
        End If
        VectUpdateCanOutFill()
        If X0Sel > -1 Then DefineObject() : Repaint()

    End Sub

    ''' <summary>
    ''' Serializes the text settings into MtextDef as comma-separated fields, each followed by a
    ''' comma: fill RGB, palette index, palette RGB, pattern, gradient, font name, size and the text
    ''' itself.
    ''' </summary>
    Public Sub VectRedefineMtext()
        MtextDef = Str(InColor.R) & ","
        MtextDef = MtextDef & Str(InColor.G) & ","
        MtextDef = MtextDef & Str(InColor.B) & ","
        MtextDef = MtextDef & Str(InPal) & ","

        MtextDef = MtextDef & Str(InColorPal.R) & ","
        MtextDef = MtextDef & Str(InColorPal.G) & ","
        MtextDef = MtextDef & Str(InColorPal.B) & ","

        MtextDef = MtextDef & Str(VectiMuster) & ","
        MtextDef = MtextDef & Str(VectiGrad) & ","
        MtextDef = MtextDef & BvbVectFont.Text & ","
        MtextDef = MtextDef & EdfPenSize.Text & ","
        MtextDef = MtextDef & EdfTextM.Text & ","
    End Sub

    ''' <summary>
    ''' The point list sits between the colours and the fill fields. DpolyNb counts coordinates, not
    ''' points, so DpolyNb 6 writes 3 X,Y pairs; "*," closes the record.
    ''' </summary>
    Public Sub VectRedefinePolygone()
        '//polystring 
        '0penSize
        '1Rin a
        '2Gin a
        '3Bin a
        '4Rout a
        '5Gout a
        '6Bout a
        '7PolyNb a
        '8X0 a
        '9Y0 a

        PolyDef = Str(PenSize) & ","
        PolyDef = PolyDef & Str(InColor.R) & ","
        PolyDef = PolyDef & Str(InColor.G) & ","
        PolyDef = PolyDef & Str(InColor.B) & ","
        PolyDef = PolyDef & Str(OutColor.R) & ","
        PolyDef = PolyDef & Str(OutColor.G) & ","
        PolyDef = PolyDef & Str(OutColor.B) & ","
        PolyDef = PolyDef & Str(DpolyNb) & ","
        Dim i As Integer
        For i = 1 To DpolyNb \ 2
            PolyDef = PolyDef & Str(Dpoly(i - 1).X) & ","
            PolyDef = PolyDef & Str(Dpoly(i - 1).Y) & ","
        Next

        PolyDef = PolyDef & Str(InPal) & ","
        PolyDef = PolyDef & Str(OutPal) & ","
        PolyDef = PolyDef & Str(VectiMuster) & ","
        PolyDef = PolyDef & Str(VectiGrad) & ","
        PolyDef = PolyDef & Str(VectoMuster) & ","
        PolyDef = PolyDef & Str(VectoGrad) & ","


        PolyDef = PolyDef & Str(InColorPal.R) & ","
        PolyDef = PolyDef & Str(InColorPal.G) & ","
        PolyDef = PolyDef & Str(InColorPal.B) & ","
        PolyDef = PolyDef & Str(OutColorPal.R) & ","
        PolyDef = PolyDef & Str(OutColorPal.G) & ","
        PolyDef = PolyDef & Str(OutColorPal.B) & ","

        PolyDef = PolyDef & "*,"

    End Sub

    ''' <summary>
    ''' Redraws the 200x200 polygon preview on a fresh bitmap.
    ''' </summary>
    Public Sub VectRedrawPolygon()
        '-----------------------------------------------------------
        'kreiert ein Vektorobjekt in CanvasVect 200x200  X0=5 Y0=5
        '-----------------------------------------------------------
        Dim CanVectXY As New PictureBox
        Dim Dibg As New Bitmap(CanVect.Width, CanVect.Height)
        Dim gb As Graphics
        CanVectXY.Image = Dibg
        gb = gb.FromImage(Dibg)
        gb.Clear(Farw(25))
        gb.DrawRectangle(Pens.Black, New Rectangle(0, 0, Dibg.Width, Dibg.Height))

        ' The shape is inset by half the pen width and shrunk by the full width so a thick outline
        ' stays inside the area. Example: PenSize 4 gives origin 7,7 and size 196.
        MakePolyArray(PolyDef, 5 + PenSize \ 2, 5 + PenSize \ 2, 200 - PenSize, 200 - PenSize)
        DrawVectObject(gb, 0, 0, 200, 200, 9)
        If PointIsSelected Then
            ' The selected point gets a 7x7 red box centred on it, shifted by the 5-pixel margin.
            gb.DrawRectangle(Pens.Red, Dpoly(SelPoint).X + 5 - 3, Dpoly(SelPoint).Y + 5 - 3, 7, 7)

        End If

        ' The cross at 105 marks the centre of the 200-pixel area that starts at 5.
        gb.DrawLine(Pens.Black, 105, 0, 105, 210)
        gb.DrawLine(Pens.Black, 0, 105, 210, 105)

        gb.DrawRectangle(Pens.Black, 0, 0, Dibg.Width - 1, Dibg.Height - 1)
        gb.Dispose()
        ' The old background is disposed only after the new bitmap is assigned, so the control
        ' never shows a disposed image.
        Dim OldVectImg As Image = CanVect.BackgroundImage
        CanVect.BackgroundImage = Dibg
        If OldVectImg IsNot Nothing Then OldVectImg.Dispose()

    End Sub

    ''' <summary>
    ''' Restores the outline controls for shape modes and sets the shorter 173-pixel panel.
    ''' </summary>
    Public Sub VectShowOutPen()
        BvbOut.Visible = True
        CanOutFill.Visible = True
        EdfTextM.Visible = False
        BvbVectFont.Visible = False
        ChkBitmap.Visible = False
        PanVect.Height = 173

    End Sub

    ''' <summary>
    ''' Enlarges the panel to 421 pixels to make room for the polygon canvas and its point editors.
    ''' </summary>
    Public Sub VectShowPoly()

        PanVect.Height = 421

        CanVect.Visible = True
        VScrollVect.Visible = True
        EditX.Visible = True
        EditY.Visible = True
        littleArrows1.Visible = True
        littleArrows2.Visible = True


    End Sub

    ''' <summary>
    ''' Repaints the fill swatch from the current fill globals, loaded for the active mode as in
    ''' VectInitIn.
    ''' </summary>
    Public Sub VectUpdateCanInFill()
        Dim CanVectXY As New PictureBox
        Dim Dibg As Bitmap
        Dim gb As Graphics

        If vTB.Buttons(7).Pushed Then
            GetGlobalMtextParameters(MtextDef)
            NoTextChange = True
            EdfPenSize.Text = Str(MainForm.EdFM.Font.SizeInPoints)
            NoTextChange = False
        Else
            If vTB.Buttons(5).Pushed Then GetGlobalPolyParameters(PolyDef) Else GetGlobalVectParameters(VectDef)
        End If

        Dibg = New Bitmap(CanInFill.Width, CanInFill.Height)
        CanVectXY.Image = Dibg
        gb = gb.FromImage(Dibg)
        ' A plain palette fill is drawn only when there is no pattern and no gradient. InPal 0
        ' means no fill, and InPal n selects color pattern n-1, so InPal 3 uses pattern 2.
        If VectiMuster = 0 And VectiGrad = -1 Then
            If InPal > 0 Then
                Using InBrush As New TextureBrush(MakeColorMuster((InPal - 1), InColor, InColorPal))
                    gb.FillRectangle(InBrush, New Rectangle(0, 0, CanInFill.Width, CanInFill.Height))
                End Using
            End If
        End If
        ' A pattern is drawn from the top-left corner, and a gradient (VectiGrad 0 or more) is
        ' painted over the whole swatch.
        If VectiMuster > 0 Then gb.DrawImage(VectPiMuster, New Point(0, 0))
        If VectiGrad >= 0 Then GradPath(gb, VectiGrad, InColor, InColorPal, New RectangleF(0, 0, CanInFill.Width, CanInFill.Height), 10)

        gb.DrawRectangle(Pens.Black, New Rectangle(0, 0, CanInFill.Width - 1, CanInFill.Height - 1))
        gb.Dispose()
        Dim OldInImg As Image = CanInFill.BackgroundImage
        CanInFill.BackgroundImage = Dibg
        If OldInImg IsNot Nothing Then OldInImg.Dispose()
    End Sub

End Class
